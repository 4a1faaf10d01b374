<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Gives each test the launcher's "Game Configs" folder under Application.StartupPath, a game folder under the temp
''' folder, and panels shown on forms as the launcher shows them; all that a test wrote is removed when it ends.
''' </summary>
Public MustInherit Class PanelTest
    Implements IDisposable

    Protected ReadOnly Configs As String = Path.Combine(Application.StartupPath, "Game Configs")
    Protected ReadOnly GameFolder As String = Path.Combine(Path.GetTempPath(), "CTLoaders.Tests." & Guid.NewGuid().ToString("N"))
    Private ReadOnly MadeConfigs As Boolean = Not Directory.Exists(Configs)
    Private ReadOnly IniName As String
    Private ReadOnly Forms As New List(Of Form)

    Protected Sub New(ByVal IniName As String)
        Me.IniName = IniName
        Directory.CreateDirectory(Configs)
        Directory.CreateDirectory(GameFolder)
    End Sub

    ' Makes folders under the game folder; each path has its parts split by "/".
    Protected Sub MakeFolders(ByVal ParamArray Folders As String())
        For Each Folder As String In Folders
            Directory.CreateDirectory(Path.Combine(GameFolder, Folder))
        Next
    End Sub

    ' Writes a key of the Game Settings section, as a panel does when it saves.
    Protected Sub SetSetting(ByVal Key As String, ByVal Folder As String)
        IniFile.WriteINIValue(Path.Combine(Configs, IniName), "Game Settings", Key, Folder)
    End Sub

    Protected Function Setting(ByVal Section As String, ByVal Key As String) As String
        Return IniFile.GetINIValue(Path.Combine(Configs, IniName), Section, Key)
    End Function

    ' The names in a level or mod list after its empty slot 0, sorted: folders come in the file system's order.
    Protected Shared Function Names(ByVal List As Array) As String()
        Assert.Null(List.GetValue(0))
        Dim Found(List.Length - 2) As String
        Array.Copy(List, 1, Found, 0, Found.Length)
        Array.Sort(Found)
        Return Found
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

    ' What choosing the executable <game>/Bin32/<exe> saves: the game folder, its Bin32, no Bin64, and a Mods folder
    ' that it makes.
    Protected Sub AssertGameFolders()
        Assert.Equal(GameFolder, Setting("Game Settings", "GameFolder"))
        Assert.Equal(GameFolder & "\Bin32", Setting("Game Settings", "Bin32Folder"))
        Assert.Equal("None", Setting("Game Settings", "Bin64Folder"))
        Assert.True(Directory.Exists(Path.Combine(GameFolder, "Mods")))
        Assert.Equal(GameFolder & "\Mods", Setting("Game Settings", "Mods"))
    End Sub

    ' A profile, as a panel opened on it finds it, once the editor has been chosen.
    Protected Sub AssertEditorSaved(ByVal Editor As String)
        Assert.Equal(Editor, Setting("Game Settings", "EditorExeFile"))
        Assert.Equal("Yes", Setting("Status", "EditorReady"))
    End Sub

    ' Clicks a button that shows a file dialog, and cancels the dialog once it is up, as a user does.
    Protected Shared Sub ClickAndCancel(ByVal Find As Button)
        Dim Closer As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    For Each Shown As Form In Application.OpenForms
                                        If Shown.Modal Then
                                            Shown.DialogResult = DialogResult.Cancel
                                            Exit For
                                        End If
                                    Next
                                End Sub
        Closer.Start()
        Find.PerformClick()
        Closer.Dispose()
    End Sub

    ' Sets the options that every panel has away from their defaults.
    Protected Shared Sub ChangeOptions(ByVal Devmode As CheckBox, ByVal FullScreen As CheckBox, ByVal DisplayInfo As CheckBox, ByVal Width As TextBox, ByVal Height As TextBox)
        Devmode.Checked = False
        FullScreen.Checked = False
        DisplayInfo.Checked = True
        Width.Text = "1280"
        Height.Text = "720"
    End Sub

    Protected Shared Sub AssertChangedOptions(ByVal Devmode As CheckBox, ByVal FullScreen As CheckBox, ByVal DisplayInfo As CheckBox, ByVal Width As TextBox, ByVal Height As TextBox)
        Assert.False(Devmode.Checked)
        Assert.False(FullScreen.Checked)
        Assert.True(DisplayInfo.Checked)
        Assert.Equal("1280", Width.Text)
        Assert.Equal("720", Height.Text)
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        For Each Host As Form In Forms
            Host.Dispose()
        Next
        File.Delete(Path.Combine(Configs, IniName))
        If MadeConfigs Then Directory.Delete(Configs)
        Directory.Delete(GameFolder, True)
    End Sub
End Class
