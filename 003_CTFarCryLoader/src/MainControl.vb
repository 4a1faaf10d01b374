' Lets the user point a loader at a Far Cry install and keeps its launch settings in Game
' Configs\FarCry.ini under the application's startup folder. On load the INI is read back into the
' checkboxes, size boxes and exe labels, and the Status flags are rewritten to say whether a game
' and an editor exe are known. Picking either exe, or pressing Save, runs SaveFarCryini. That
' method first works out the game folders from the stored game exe path, then rewrites the Game
' Settings section and sixteen Command sections. The INI path, exe paths and folder values are
' shared state that one method sets and others read.
Imports System
Imports System.Resources
Imports System.IO
Imports System.Environment.SpecialFolder
Imports Microsoft.VisualBasic.FileIO
Imports System.Collections.Specialized
Imports System.Drawing
Imports System.ComponentModel
Imports System.Reflection
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports CryTools.Interfaces.IniFile

Public Class MainControl

    Friend MyAppPath As String
    Friend TempFolder As String
    Friend SourceFolder As String
    Friend UserFolder As String
    ''' <summary>
    ''' Full path of the assembly this code is in, written to Status DLLLocation on each save.
    ''' </summary>
    Friend MyDLLName As String = _
        Assembly.GetExecutingAssembly.Location
    Private Sub btnFindFarCryexe_Click(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) _
        Handles FarCryexe.Click
        GetFarCryEXE()
    End Sub

    Private Sub MainControl_Load( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles MyBase.Load
        ' The INI path hangs off the host application's startup folder, and it must be set here
        ' before LoadFarCryini reads from it.
        MyAppPath = Application.StartupPath
        gamepix.Image = My.Resources.Game
        FarCryini = MyAppPath & "\Game Configs\FarCry.ini"
        LoadFarCryini()
    End Sub

    ''' <summary>
    ''' Shows the file dialog for the game exe. On cancel nothing is saved and the Save button is
    ''' left as it was. On OK the path is shown in green, the whole INI is rewritten, Save is
    ''' enabled and Status GameReady becomes Yes. It always returns Nothing.
    ''' </summary>
    Function GetFarCryEXE()

        Dim result As DialogResult
        With ofd
            .Title = "Select your FarCry.exe"
            .FileName = "FarCry.exe"
            .Filter = "FarCry|FarCry.exe"
        End With
        result = ofd.ShowDialog
        If result = DialogResult.OK Then
            FarCryGameExe = ofd.FileName
            lblFarCryInstall.Text = FarCryGameExe
            lblFarCryInstall.ForeColor = Color.Green
        Else

            Return Nothing
        End If

        ' Saving happens after the new path is stored, so the folder values are derived from the
        ' new path in the same step.
        SaveFarCryini()
        Save.Enabled = True
        WriteINIValue(FarCryini, "Status", "GameReady", "Yes")


        Return Nothing
    End Function
    ''' <summary>
    ''' Rebuilds the INI from the current form state. Exe paths are taken from the label texts
    ''' rather than the variables, so whatever the labels show is what gets saved.
    ''' </summary>
    Function SaveFarCryini()

        WriteINIValue(FarCryini, "Status", "DLLLocation", MyDLLName)
        WriteINIValue(FarCryini, "Status", "GameName", "FarCry")

        ' This must run before the strings below are built, since they read the folder values it
        ' sets.
        GetFarCryFolders()
        Dim GameStrings As New StringCollection
        GameStrings.Add("GameExeFile=" & lblFarCryInstall.Text)
        GameStrings.Add("EditorExeFile=" & lblEditorInstall.Text)
        GameStrings.Add("GameFolder=" & FarCryGameFolder)
        GameStrings.Add("Bin32Folder=" & FarCryBin32Folder)
        GameStrings.Add("Bin64Folder=" & FarCryBin64Folder)
        GameStrings.Add("Mods=" & FarCryModsFolder)

        '*SPLevels - MPLevelsModeX = 1-6*
        GameStrings.Add("SPLevels=" & FarCrySPLevelsFolder)
        GameStrings.Add("MPLevelsMode1=" & FarCryMPLevelsFolder)
        GameStrings.Add("MPLevelsMode2=" & FarCryMPLevelsFolder)
        GameStrings.Add("MPLevelsMode3=" & FarCryMPLevelsFolder)
        ' Modes 4 to 6 are written with empty values.
        GameStrings.Add("MPLevelsMode4=")
        GameStrings.Add("MPLevelsMode5=")
        GameStrings.Add("MPLevelsMode6=")

        ' These keys hold literal text, quotes included, for building a map and mod command line.
        ' For example, MapCommandStart stores a space, a double quote and the word map.
        GameStrings.Add("MapCommandStart= ""map")
        GameStrings.Add("MapCommandEnd=""")
        GameStrings.Add("ModCommand= -MOD:")
        GameStrings.Add("ModLevels=\Levels")
        WriteINISection(FarCryini, "Game Settings", GameStrings)
        Dim command As New StringCollection
        Dim CommandNumber As Integer
        ' Writes each of Command1 to Command16 with empty Description, Command and OnOff keys.
        ' Clear is needed so each section gets only its own three keys instead of piling up those
        ' of earlier sections.
        For CommandNumber = 1 To 16
            command.Add("Description=")
            command.Add("Command=")
            command.Add("OnOff=")
            WriteINISection(FarCryini, "Command" & CommandNumber, command)
            command.Clear()
        Next

        Dim myCommand As String = Nothing

        ' Only the first five commands are filled in after the loop. Command4 and Command5 get no
        ' OnOff value beyond the empty one written above.
        myCommand = "Command1"
        WriteINIValue(FarCryini, myCommand, "Description", "FarCry Devmode")
        If Devmode.Checked = True Then
            WriteINIValue(FarCryini, myCommand, "Command", "-devmode")
            WriteINIValue(FarCryini, myCommand, "OnOff", "1")
        Else
            WriteINIValue(FarCryini, myCommand, "Command", "")
            WriteINIValue(FarCryini, myCommand, "OnOff", "0")
        End If
        myCommand = "Command2"
        WriteINIValue(FarCryini, myCommand, "Description", "FullScreen")
        If FullScreen.Checked = False Then
            ' The doubled quotes in the literal store the console command wrapped in two double
            ' quotes on each side, for example ""r_Fullscreen 0"".
            WriteINIValue(FarCryini, myCommand, "Command", """""r_Fullscreen 0""""")
            WriteINIValue(FarCryini, myCommand, "OnOff", "0")
        Else
            WriteINIValue(FarCryini, myCommand, "Command", """""r_Fullscreen 1""""")
            WriteINIValue(FarCryini, myCommand, "OnOff", "1")
        End If
        myCommand = "Command3"
        WriteINIValue(FarCryini, myCommand, "Description", "Display Information")
        If DisplayInfo.Checked = True Then
            WriteINIValue(FarCryini, myCommand, "Command", """""r_Displayinfo 1""""")
            WriteINIValue(FarCryini, myCommand, "OnOff", "1")
        Else
            WriteINIValue(FarCryini, myCommand, "Command", """""r_Displayinfo 0""""")
            WriteINIValue(FarCryini, myCommand, "OnOff", "0")
        End If
        myCommand = "Command4"
        WriteINIValue(FarCryini, myCommand, "Description", "Width")
        ' Width and height come straight from the text boxes with no checks. For a width of 1024
        ' the stored text is ""r_Width 1024"".
        WriteINIValue(FarCryini, myCommand, "Command", """""r_Width " & FarCryWidth.Text & """""")
        myCommand = "Command5"
        WriteINIValue(FarCryini, myCommand, "Description", "Height")
        WriteINIValue(FarCryini, myCommand, "Command", """""r_Height " & FarCryHeight.Text & """""")
        Return Nothing
    End Function
    ''' <summary>
    ''' Reads the INI back into the form. Errors inside the Try blocks are swallowed, so a value
    ''' that cannot be read falls through to the defaults below.
    ''' </summary>
    Function LoadFarCryini()
        Dim OnOffStatus As String = Nothing
        Dim ErrorReport As Exception
        'Devmode

        Try
            OnOffStatus = GetINIValue(FarCryini, "Command1", "OnOff")
        Catch ErrorReport
        End Try
        ' Comparing a String to Nothing also matches an empty string, so Devmode is checked when
        ' the value is 1, empty or missing.
        If OnOffStatus = "1" Or OnOffStatus = Nothing Then
            Devmode.Checked = True
        Else

            Devmode.Checked = False
        End If
        'FullScreen

        OnOffStatus = Nothing
        Try
            OnOffStatus = GetINIValue(FarCryini, "Command2", "OnOff")
        Catch ErrorReport
        End Try
        ' Full screen is on unless the stored value is exactly 0. Display info, below, is off
        ' unless the value is something other than 0 or empty.
        If OnOffStatus = "0" Then
            FullScreen.Checked = False

        Else
            FullScreen.Checked = True

        End If
        'Display Info
        OnOffStatus = Nothing
        Try
            OnOffStatus = GetINIValue(FarCryini, "Command3", "OnOff")
        Catch ErrorReport
        End Try
        If OnOffStatus = "0" Or OnOffStatus = Nothing Then
            DisplayInfo.Checked = False

        Else
            DisplayInfo.Checked = True
        End If

        Try
            FarCryGameExe = GetINIValue(FarCryini, "Game Settings", "GameExeFile")
        Catch ErrorReport
        End Try
        lblFarCryInstall.Text = FarCryGameExe

        Try
            FarCryEditorExe = GetINIValue(FarCryini, "Game Settings", "EditorExeFile")
        Catch ErrorReport
        End Try
        lblEditorInstall.Text = FarCryEditorExe

        ' The Save button stays disabled until a game exe is known. GameReady and EditorReady are
        ' rewritten on every load to match what was read.
        If FarCryGameExe = Nothing Then
            Save.Enabled = False
            WriteINIValue(FarCryini, "Status", "GameReady", "No")
        Else
            Save.Enabled = True

            WriteINIValue(FarCryini, "Status", "GameReady", "Yes")
        End If

        If FarCryEditorExe = Nothing Then
            WriteINIValue(FarCryini, "Status", "EditorReady", "No")
        Else
            WriteINIValue(FarCryini, "Status", "EditorReady", "Yes")
        End If
        'width
        FarCryWidth.Text = GetINIValue(FarCryini, "Command4", "Command")
        ' An empty width falls back to the primary screen's pixel width.
        If FarCryWidth.Text = "" Or FarCryWidth.Text = Nothing Then
            FarCryintX = Screen.PrimaryScreen.Bounds.Width
            FarCryWidth.Text = FarCryintX
        Else
            ' Cuts a 9-character prefix and one trailing character. This fits a read value such as
            ' "r_Width 1024", which is a quote, r_Width and a space, then the number, then a
            ' quote. That example leaves 1024.
            FarCryWidth.Text = FarCryWidth.Text.Substring(9, FarCryWidth.Text.Length - 9)
            FarCryWidth.Text = FarCryWidth.Text.Substring(0, FarCryWidth.Text.Length - 1)
        End If
        FarCryHeight.Text = GetINIValue(FarCryini, "Command5", "Command")
        If FarCryHeight.Text = "" Or FarCryHeight.Text = Nothing Then
            FarCryintY = Screen.PrimaryScreen.Bounds.Height
            FarCryHeight.Text = FarCryintY
        Else
            ' Works the same as the width, but with a 10-character prefix because r_Height is one
            ' letter longer. For example, "r_Height 768" becomes 768.
            FarCryHeight.Text = FarCryHeight.Text.Substring(10, FarCryHeight.Text.Length - 10)
            FarCryHeight.Text = FarCryHeight.Text.Substring(0, FarCryHeight.Text.Length - 1)
        End If


        Return Nothing
    End Function
    Function GetFarCryFolders()

        ' Strips the file name and then one more folder, so the exe must sit one level below the
        ' game folder. For example, C:\Games\FarCry\Bin32\FarCry.exe gives C:\Games\FarCry. With no
        ' game exe chosen yet no folder is worked out, so an editor picked first is still saved.
        If FarCryGameExe = Nothing Then Return Nothing
        ' The folder variable first holds the position of the last separator, and Remove cuts from
        ' that position to the end. The same is then done again on the result.
        FarCryGameFolder = FarCryGameExe.LastIndexOf(IO.Path.DirectorySeparatorChar)
        FarCryGameFolder = FarCryGameExe.Remove( _
        FarCryGameFolder, _
        FarCryGameExe.Length - FarCryGameFolder)
        Dim tempstring As String = FarCryGameFolder
        FarCryGameFolder = tempstring.LastIndexOf(IO.Path.DirectorySeparatorChar)
        FarCryGameFolder = tempstring.Remove( _
        FarCryGameFolder, _
        tempstring.Length - FarCryGameFolder)
        ' A missing Bin64 or Bin32 folder is recorded as the text None rather than as an empty
        ' value.
        If My.Computer.FileSystem.DirectoryExists( _
            FarCryGameFolder & "\Bin64") Then
            FarCryBin64Folder = FarCryGameFolder & "\Bin64"
        Else
            FarCryBin64Folder = "None"
        End If

        If My.Computer.FileSystem.DirectoryExists( _
            FarCryGameFolder & "\Bin32") Then
            FarCryBin32Folder = FarCryGameFolder & "\Bin32"
        Else
            FarCryBin32Folder = "None"
        End If

        If My.Computer.FileSystem.DirectoryExists( _
            FarCryGameFolder & "\Mods") Then
            FarCryModsFolder = FarCryGameFolder & "\Mods"
        Else
            ' A failed create is ignored and the Mods path is recorded anyway, so the saved path
            ' may not exist on disk.
            Try
                My.Computer.FileSystem.CreateDirectory( _
                FarCryGameFolder & "\Mods")
            Catch ex As Exception

            End Try
            FarCryModsFolder = FarCryGameFolder & "\Mods"
        End If

        ' Single-player and multiplayer levels both point at the game's Levels folder.
        FarCrySPLevelsFolder = FarCryGameFolder & "\Levels"
        FarCryMPLevelsFolder = FarCryGameFolder & "\Levels"

        Return Nothing

    End Function

    Private Sub btnFarCrySave_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
        Handles Save.Click
        ' Rewrites the INI from the current form values without reopening either dialog.
        SaveFarCryini()
    End Sub


    Private Sub btnFindEditorexe_Click(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) _
        Handles Editorexe.Click
        GetEditorEXE()
    End Sub

    ''' <summary>
    ''' Works like GetFarCryEXE but for Editor.exe. Cancel saves nothing. OK shows the path in
    ''' green, rewrites the INI and sets Status EditorReady to Yes, but leaves the Save button
    ''' untouched.
    ''' </summary>
    Function GetEditorEXE()
        Dim result As DialogResult
        With ofd
            .Title = "Select your Editor.exe"
            .FileName = "Editor.exe"
            .Filter = "Editor|Editor.exe"
        End With

        result = ofd.ShowDialog
        If result = DialogResult.OK Then
            FarCryEditorExe = ofd.FileName
            lblEditorInstall.Text = FarCryEditorExe
            lblEditorInstall.ForeColor = Color.Green
        Else
            Return Nothing
        End If
        SaveFarCryini()
        WriteINIValue(FarCryini, "Status", "EditorReady", "Yes")

        Return Nothing
    End Function
End Class
