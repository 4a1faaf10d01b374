Imports CT.CrysisWarheadLoader

''' <summary>
''' Runs the shared panel checks on the CrysisWarhead.ini profile, with the DX10 option and no
''' multiplayer level lists.
''' </summary>
Public Class CrysisWarheadLoaderTests
    Inherits PanelTest

    Public Sub New()
        MyBase.New("CrysisWarhead.ini")
        ' The Multiplayer folder is left empty, so airfield is the only single-player level and no
        ' mode folder exists.
        MakeFolders("Bin32", "Game/Levels/airfield", "Game/Levels/Multiplayer")
    End Sub

    ' What GetCrysisWarheadEXE does once its dialog returns the executable.
    Private Function ChooseGame() As MainControl
        Dim Panel As MainControl = Open(Of MainControl)()
        ' The executable keeps the name Crysis.exe and no file is made; the saved folders come
        ' from its Bin32 folder and the folder above it.
        Module1.CrysisWarheadGameExe = Path.Combine(GameFolder, "Bin32", "Crysis.exe")
        Panel.lblCrysisWarheadInstall.Text = Module1.CrysisWarheadGameExe
        Panel.SaveCrysisWarheadini()
        Return Panel
    End Function

    <Fact>
    Public Sub PanelOpensOnAFreshProfile()
        Dim Panel As MainControl = Open(Of MainControl)()
        AssertFreshProfile(Panel.btnCrysisWarheadSave, Panel.CrysisWidth, Panel.CrysisHeight)
    End Sub

    <Fact>
    Public Sub ListsLevelsAndModsFromTheProfileFolders()
        Dim Plugin As CTPlugin = New Plugintool()
        ' The list is Nothing until a profile names a level folder.
        Assert.Null(Plugin.SPLevels)
        MakeFolders("Mods/ascension")
        ' These keys are written after the plug-in was made, so each list is read from the profile
        ' when it is got.
        SetSetting("SPLevels", Path.Combine(GameFolder, "Game", "Levels"))
        SetSetting("Mods", Path.Combine(GameFolder, "Mods"))
        Assert.Equal({"airfield"}, Names(Plugin.SPLevels))
        Assert.Equal({"ascension"}, Names(Plugin.ModsLevels))
    End Sub

    <Fact>
    Public Sub ChoosingTheGameExecutableSavesItsFolders()
        ChooseGame()
        AssertGameFolders()
        ' SPLevels is the only level folder key this test checks.
        Assert.Equal(GameFolder & "\Game\Levels", Setting("Game Settings", "SPLevels"))
        Assert.True(Open(Of MainControl)().btnCrysisWarheadSave.Enabled)
        Assert.Equal("Yes", Setting("Status", "GameReady"))
        Assert.Equal({"airfield"}, Names(New Plugintool().SPLevels))
    End Sub

    ' What GetEditorEXE does once its dialog returns the editor, and the profile that a panel then opens on.
    Private Sub ChooseEditor(ByVal Panel As MainControl)
        Module1.CrysisWarheadEditorExe = Path.Combine(GameFolder, "Bin32", "Editor.exe")
        Panel.lblEditorInstall.Text = Module1.CrysisWarheadEditorExe
        Panel.SaveCrysisWarheadini()
        Open(Of MainControl)()
        AssertEditorSaved(Module1.CrysisWarheadEditorExe)
    End Sub

    <Fact>
    Public Sub ChoosingTheEditorExecutableSavesIt()
        ChooseEditor(ChooseGame())
    End Sub

    <Fact>
    Public Sub ChoosingTheEditorBeforeTheGameSavesIt()
        Dim Panel As MainControl = Open(Of MainControl)()
        ClickAndCancel(Panel.btnFindEditorexe)
        ' Cancelling the editor dialog leaves EditorReady at No.
        Assert.Equal("No", Setting("Status", "EditorReady"))
        ChooseEditor(Panel)
        ' Choosing the editor alone does not make the game ready.
        Assert.Equal("No", Setting("Status", "GameReady"))
    End Sub

    <Fact>
    Public Sub SavedSettingsLoadAgain()
        ChooseGame()
        Dim Panel As MainControl = Open(Of MainControl)()
        ChangeOptions(Panel.Devmode, Panel.FullScreen, Panel.DisplayInfo, Panel.CrysisWidth, Panel.CrysisHeight)
        Panel.DX10.Checked = True
        Panel.btnCrysisWarheadSave.PerformClick()
        ' Uses the same CommandN layout as the Crysis panel, numbered from Command2, ending with
        ' -DX10 under Command7 since there is no HDR option.
        Assert.Equal("0", Setting("Command2", "OnOff"))
        Assert.Equal("+r_Fullscreen 0", Setting("Command3", "Command"))
        Assert.Equal("+r_displayinfo 1", Setting("Command4", "Command"))
        Assert.Equal("+r_width 1280", Setting("Command5", "Command"))
        Assert.Equal("+r_Height 720", Setting("Command6", "Command"))
        Assert.Equal("-DX10", Setting("Command7", "Command"))
        ' Reloading must restore each option, DX10 included.
        Panel = Open(Of MainControl)()
        AssertChangedOptions(Panel.Devmode, Panel.FullScreen, Panel.DisplayInfo, Panel.CrysisWidth, Panel.CrysisHeight)
        Assert.True(Panel.DX10.Checked)
    End Sub
End Class
