Imports CT.FarCryLoader
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' Runs the shared panel checks on the FarCry.ini profile, where levels are sorted by the missions
''' listed inside each level's level.pak rather than by folder.
''' </summary>
Public Class FarCryLoaderTests
    Inherits PanelTest

    ' The launcher's temp folder, into which the plug-in extracts each level's levelinfo.xml.
    Private ReadOnly CryToolsTemp As String = Path.Combine(Path.GetTempPath(), "CryToolsTemp")
    ''' <summary>
    ''' Field initialisers run before the constructor body makes the folder, so this records whether
    ''' the test made it, and Dispose deletes it only then.
    ''' </summary>
    Private ReadOnly MadeTemp As Boolean = Not Directory.Exists(CryToolsTemp)

    Public Sub New()
        MyBase.New("FarCry.ini")
        Directory.CreateDirectory(CryToolsTemp)
        ' nopak is a level folder without a level.pak; it appears in none of the lists asserted
        ' below.
        MakeFolders("Bin32", "Levels/nopak")
        ' Each level has one mission kind: the tests expect Campaign in SPLevels, Assault in
        ' MPLevels1, FFA in MPLevels2 and TDM in MPLevels3.
        MakeLevel("solo", "Campaign")
        MakeLevel("assault", "Assault")
        MakeLevel("ffa", "FFA")
        MakeLevel("tdm", "TDM")
    End Sub

    ' A level folder whose level.pak holds a levelinfo.xml naming the given missions.
    Private Sub MakeLevel(ByVal Level As String, ByVal ParamArray Missions As String())
        MakeFolders("Levels/" & Level)
        Dim Info As String = "<LevelInfo><Missions>"
        For Each Mission As String In Missions
            Info &= "<Mission Name=""" & Mission & """ />"
        Next
        ' MakeLevel("siege", "Assault", "TDM") gives <LevelInfo><Missions><Mission Name="Assault"
        ' /><Mission Name="TDM" /></Missions></LevelInfo>.
        Dim Bytes As Byte() = Text.Encoding.UTF8.GetBytes(Info & "</Missions></LevelInfo>")
        ' Ending the Using block finishes the archive and closes the file before any plug-in reads
        ' it.
        Using Pak As New ZipOutputStream(File.Create(Path.Combine(GameFolder, "Levels", Level, "level.pak")))
            Pak.PutNextEntry(New ZipEntry("levelinfo.xml"))
            Pak.Write(Bytes, 0, Bytes.Length)
        End Using
    End Sub

    ' What GetFarCryEXE does once its dialog returns the executable.
    Private Function ChooseGame() As MainControl
        Dim Panel As MainControl = Open(Of MainControl)()
        Module1.FarCryGameExe = Path.Combine(GameFolder, "Bin32", "FarCry.exe")
        Panel.lblFarCryInstall.Text = Module1.FarCryGameExe
        Panel.SaveFarCryini()
        Return Panel
    End Function

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        ' The base Dispose deletes the game folder first; the shared temp folder is deleted only
        ' if this test made it.
        If MadeTemp Then Directory.Delete(CryToolsTemp, True)
    End Sub

    <Fact>
    Public Sub PanelOpensOnAFreshProfile()
        Dim Panel As MainControl = Open(Of MainControl)()
        AssertFreshProfile(Panel.Save, Panel.FarCryWidth, Panel.FarCryHeight)
    End Sub

    <Fact>
    Public Sub SortsLevelsByTheirMissionsAndListsMods()
        Dim Plugin As CTPlugin = New Plugintool()
        Assert.Null(Plugin.SPLevels)
        MakeFolders("Mods/tropic")
        ' siege has two missions, so it must appear in both the Assault list and the TDM list.
        MakeLevel("siege", "Assault", "TDM")
        ' All four keys share one folder, so only the missions inside each pak can tell the lists
        ' apart.
        For Each Key As String In {"SPLevels", "MPLevelsMode1", "MPLevelsMode2", "MPLevelsMode3"}
            SetSetting(Key, Path.Combine(GameFolder, "Levels"))
        Next
        SetSetting("Mods", Path.Combine(GameFolder, "Mods"))
        Assert.Equal({"solo"}, Names(Plugin.SPLevels))
        Assert.Equal({"assault", "siege"}, Names(Plugin.MPLevels1))
        Assert.Equal({"ffa"}, Names(Plugin.MPLevels2))
        Assert.Equal({"siege", "tdm"}, Names(Plugin.MPLevels3))
        Assert.Equal({"tropic"}, Names(Plugin.ModsLevels))
    End Sub

    <Fact>
    Public Sub ChoosingTheGameExecutableSavesItsFolders()
        ChooseGame()
        AssertGameFolders()
        For Each Key As String In {"SPLevels", "MPLevelsMode1", "MPLevelsMode2", "MPLevelsMode3"}
            ' Far Cry's four level keys all point at GameFolder\Levels, not Game\Levels.
            Assert.Equal(GameFolder & "\Levels", Setting("Game Settings", Key))
        Next
        Assert.True(Open(Of MainControl)().Save.Enabled)
        Assert.Equal("Yes", Setting("Status", "GameReady"))
        Assert.Equal({"solo"}, Names(New Plugintool().SPLevels))
    End Sub

    ' What GetEditorEXE does once its dialog returns the editor, and the profile that a panel then opens on.
    Private Sub ChooseEditor(ByVal Panel As MainControl)
        Module1.FarCryEditorExe = Path.Combine(GameFolder, "Bin32", "Editor.exe")
        Panel.lblEditorInstall.Text = Module1.FarCryEditorExe
        Panel.SaveFarCryini()
        Open(Of MainControl)()
        AssertEditorSaved(Module1.FarCryEditorExe)
    End Sub

    <Fact>
    Public Sub ChoosingTheEditorExecutableSavesIt()
        ChooseEditor(ChooseGame())
    End Sub

    <Fact>
    Public Sub ChoosingTheEditorBeforeTheGameSavesIt()
        ' Unlike the Crysis tests, no cancelled dialog comes first.
        Dim Panel As MainControl = Open(Of MainControl)()
        ChooseEditor(Panel)
        Assert.Equal("No", Setting("Status", "GameReady"))
    End Sub

    <Fact>
    Public Sub SavedSettingsLoadAgain()
        ChooseGame()
        Dim Panel As MainControl = Open(Of MainControl)()
        ChangeOptions(Panel.Devmode, Panel.FullScreen, Panel.DisplayInfo, Panel.FarCryWidth, Panel.FarCryHeight)
        Panel.Save.PerformClick()
        ' Far Cry numbers its sections from Command1 and saves each cvar wrapped in double quotes,
        ' for example "r_Width 1280" under Command4.
        Assert.Equal("0", Setting("Command1", "OnOff"))
        Assert.Equal("""r_Fullscreen 0""", Setting("Command2", "Command"))
        Assert.Equal("""r_Displayinfo 1""", Setting("Command3", "Command"))
        Assert.Equal("""r_Width 1280""", Setting("Command4", "Command"))
        Assert.Equal("""r_Height 720""", Setting("Command5", "Command"))
        Panel = Open(Of MainControl)()
        AssertChangedOptions(Panel.Devmode, Panel.FullScreen, Panel.DisplayInfo, Panel.FarCryWidth, Panel.FarCryHeight)
    End Sub
End Class
