Imports CT.CrysisWarheadLoader

Public Class CrysisWarheadLoaderTests
    Inherits PanelTest

    Public Sub New()
        MyBase.New("CrysisWarhead.ini")
        MakeFolders("Bin32", "Game/Levels/airfield", "Game/Levels/Multiplayer")
    End Sub

    ' What GetCrysisWarheadEXE does once its dialog returns the executable.
    Private Function ChooseGame() As MainControl
        Dim Panel As MainControl = Open(Of MainControl)()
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
        Assert.Null(Plugin.SPLevels)
        MakeFolders("Mods/ascension")
        SetSetting("SPLevels", Path.Combine(GameFolder, "Game", "Levels"))
        SetSetting("Mods", Path.Combine(GameFolder, "Mods"))
        Assert.Equal({"airfield"}, Names(Plugin.SPLevels))
        Assert.Equal({"ascension"}, Names(Plugin.ModsLevels))
    End Sub

    <Fact>
    Public Sub ChoosingTheGameExecutableSavesItsFolders()
        ChooseGame()
        AssertGameFolders()
        Assert.Equal(GameFolder & "\Game\Levels", Setting("Game Settings", "SPLevels"))
        Assert.True(Open(Of MainControl)().btnCrysisWarheadSave.Enabled)
        Assert.Equal("Yes", Setting("Status", "GameReady"))
        Assert.Equal({"airfield"}, Names(New Plugintool().SPLevels))
    End Sub

    <Fact>
    Public Sub ChoosingTheEditorExecutableSavesIt()
        Dim Panel As MainControl = ChooseGame()
        Module1.CrysisWarheadEditorExe = Path.Combine(GameFolder, "Bin32", "Editor.exe")
        Panel.lblEditorInstall.Text = Module1.CrysisWarheadEditorExe
        Panel.SaveCrysisWarheadini()
        Open(Of MainControl)()
        AssertEditorSaved(Module1.CrysisWarheadEditorExe)
    End Sub
End Class
