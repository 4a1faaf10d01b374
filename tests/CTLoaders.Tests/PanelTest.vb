<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Gives each test the launcher's "Game Configs" folder under Application.StartupPath, a game folder under the temp
''' folder, and panels shown on forms as the launcher shows them; all that a test wrote is removed when it ends.
''' </summary>
Public MustInherit Class PanelTest
    Implements IDisposable

    Protected ReadOnly Configs As String = Path.Combine(Application.StartupPath, "Game Configs")
    Protected ReadOnly GameFolder As String = Path.Combine(Path.GetTempPath(), "CTLoaders.Tests", Guid.NewGuid().ToString("N"))
    Private ReadOnly MadeConfigs As Boolean = Not Directory.Exists(Configs)
    Private ReadOnly IniName As String
    Private ReadOnly Forms As New List(Of Form)

    Protected Sub New(ByVal IniName As String)
        Me.IniName = IniName
        Directory.CreateDirectory(Configs)
        Directory.CreateDirectory(GameFolder)
    End Sub

    Protected Function Setting(ByVal Section As String, ByVal Key As String) As String
        Return IniFile.GetINIValue(Path.Combine(Configs, IniName), Section, Key)
    End Function

    ' A new panel on a shown form, so that its Load reads the profile.
    Protected Function Open(Of T As {UserControl, New})() As T
        Dim Panel As New T
        Dim Host As New Form
        Host.Controls.Add(Panel)
        Host.Show()
        Forms.Add(Host)
        Return Panel
    End Function

    ' A panel opened on a profile with no executable chosen: not ready, nothing to save, the screen's size.
    Protected Sub AssertFreshProfile(ByVal Save As Button, ByVal Width As TextBox, ByVal Height As TextBox)
        Assert.Equal("No", Setting("Status", "GameReady"))
        Assert.Equal("No", Setting("Status", "EditorReady"))
        Assert.False(Save.Enabled)
        Assert.Equal(CStr(Screen.PrimaryScreen.Bounds.Width), Width.Text)
        Assert.Equal(CStr(Screen.PrimaryScreen.Bounds.Height), Height.Text)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Host As Form In Forms
            Host.Dispose()
        Next
        File.Delete(Path.Combine(Configs, IniName))
        If MadeConfigs Then Directory.Delete(Configs)
        Directory.Delete(GameFolder, True)
    End Sub
End Class
