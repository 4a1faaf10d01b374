Imports CT.CrysisLoader

''' <summary>
''' Runs the shared panel checks on the Crysis.ini profile, plus the Crysis-only DX10 and HDR
''' options and two multiplayer level folders.
''' </summary>
Public Class CrysisLoaderTests
    Inherits PanelTest

    Public Sub New()
        MyBase.New("Crysis.ini")
        ' Island is the only single-player level, and IA/mesh and PS/shore give one level to each
        ' of two modes, so the Multiplayer folder beside island must stay out of the single-player
        ' list.
        MakeFolders("Bin32", "Game/Levels/island", "Game/Levels/Multiplayer/IA/mesh", "Game/Levels/Multiplayer/PS/shore")
    End Sub

    ' What GetCrysisEXE does once its dialog returns the executable.
    Private Function ChooseGame() As MainControl
        Dim Panel As MainControl = Open(Of MainControl)()
        ' Only this path is used and no file is made: its folder gives Bin32Folder, and the folder
        ' above that gives GameFolder.
        Module1.CrysisGameExe = Path.Combine(GameFolder, "Bin32", "Crysis.exe")
        Panel.lblCrysisInstall.Text = Module1.CrysisGameExe
        Panel.SaveCrysisini()
        Return Panel
    End Function

    <Fact>
    Public Sub PanelOpensOnAFreshProfile()
        Dim Panel As MainControl = Open(Of MainControl)()
        AssertFreshProfile(Panel.btnCrysisSave, Panel.CrysisWidth, Panel.CrysisHeight)
    End Sub

    <Fact>
    Public Sub ListsLevelsAndModsFromTheProfileFolders()
        Dim Plugin As CTPlugin = New Plugintool()
        ' With no profile file yet, the list is Nothing, not an empty array.
        Assert.Null(Plugin.SPLevels)
        MakeFolders("Mods/warzone")
        ' These keys are written after the plug-in was made, so its list properties must read the
        ' profile each time they are got.
        SetSetting("SPLevels", Path.Combine(GameFolder, "Game", "Levels"))
        SetSetting("MPLevelsMode1", Path.Combine(GameFolder, "Game", "Levels", "Multiplayer", "IA"))
        SetSetting("MPLevelsMode2", Path.Combine(GameFolder, "Game", "Levels", "Multiplayer", "PS"))
        SetSetting("Mods", Path.Combine(GameFolder, "Mods"))
        Assert.Equal({"island"}, Names(Plugin.SPLevels))
        Assert.Equal({"mesh"}, Names(Plugin.MPLevels1))
        Assert.Equal({"shore"}, Names(Plugin.MPLevels2))
        Assert.Equal({"warzone"}, Names(Plugin.ModsLevels))
    End Sub

    <Fact>
    Public Sub ChoosingTheGameExecutableSavesItsFolders()
        ChooseGame()
        AssertGameFolders()
        ' The save also derives the level folders from GameFolder: Game\Levels, and its
        ' Multiplayer\IA and Multiplayer\PS for modes 1 and 2.
        Assert.Equal(GameFolder & "\Game\Levels", Setting("Game Settings", "SPLevels"))
        Assert.Equal(GameFolder & "\Game\Levels\Multiplayer\IA", Setting("Game Settings", "MPLevelsMode1"))
        Assert.Equal(GameFolder & "\Game\Levels\Multiplayer\PS", Setting("Game Settings", "MPLevelsMode2"))
        Assert.True(Open(Of MainControl)().btnCrysisSave.Enabled)
        Assert.Equal("Yes", Setting("Status", "GameReady"))
        Assert.Equal({"island"}, Names(New Plugintool().SPLevels))
    End Sub

    ' What GetEditorEXE does once its dialog returns the editor, and the profile that a panel then opens on.
    Private Sub ChooseEditor(ByVal Panel As MainControl)
        Module1.CrysisEditorExe = Path.Combine(GameFolder, "Bin32", "Editor.exe")
        Panel.lblEditorInstall.Text = Module1.CrysisEditorExe
        Panel.SaveCrysisini()
        ' The editor entries are checked after a new panel's Load has run, so loading must leave
        ' them as saved.
        Open(Of MainControl)()
        AssertEditorSaved(Module1.CrysisEditorExe)
    End Sub

    <Fact>
    Public Sub ChoosingTheEditorExecutableSavesIt()
        ChooseEditor(ChooseGame())
    End Sub

    <Fact>
    Public Sub ChoosingTheEditorBeforeTheGameSavesIt()
        Dim Panel As MainControl = Open(Of MainControl)()
        ClickAndCancel(Panel.btnFindEditorexe)
        Assert.Equal("No", Setting("Status", "EditorReady"))
        ChooseEditor(Panel)
        ' Saving with only the editor chosen leaves the game not ready.
        Assert.Equal("No", Setting("Status", "GameReady"))
    End Sub

    <Fact>
    Public Sub SavedSettingsLoadAgain()
        ChooseGame()
        Dim Panel As MainControl = Open(Of MainControl)()
        ChangeOptions(Panel.Devmode, Panel.FullScreen, Panel.DisplayInfo, Panel.CrysisWidth, Panel.CrysisHeight)
        Panel.DX10.Checked = True
        Panel.HDRRender.Checked = True
        Panel.btnCrysisSave.PerformClick()
        ' Each option has a fixed CommandN section, numbered from Command2, and a cvar spelt in
        ' the case the panel writes; the width 1280, for one, gives +r_width 1280 under Command5.
        Assert.Equal("0", Setting("Command2", "OnOff"))
        Assert.Equal("+r_Fullscreen 0", Setting("Command3", "Command"))
        Assert.Equal("+r_displayinfo 1", Setting("Command4", "Command"))
        Assert.Equal("+r_width 1280", Setting("Command5", "Command"))
        Assert.Equal("+r_Height 720", Setting("Command6", "Command"))
        Assert.Equal("-DX10", Setting("Command7", "Command"))
        Assert.Equal("+r_hdrrendering 1", Setting("Command8", "Command"))
        ' A fresh panel must rebuild every option from those sections.
        Panel = Open(Of MainControl)()
        AssertChangedOptions(Panel.Devmode, Panel.FullScreen, Panel.DisplayInfo, Panel.CrysisWidth, Panel.CrysisHeight)
        Assert.True(Panel.DX10.Checked)
        Assert.True(Panel.HDRRender.Checked)
    End Sub
End Class
