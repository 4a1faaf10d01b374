' Keeps a Crysis launcher configuration in an ini file under the application's Game Configs folder
' and mirrors it in the control's checkboxes, text boxes and labels. On load, the ini values set
' the controls, with defaults where keys are empty. Status GameReady and EditorReady are then
' rewritten from whether executable paths are stored. Picking the game or editor executable, or
' pressing save, runs SaveCrysisini, which works out the game folders from the executable path,
' writes the Game Settings section and rebuilds sections Command1 to Command16 from the current
' controls. LoadCrysisini parses back the command text that SaveCrysisini writes, so the two must
' agree on its format.
Imports System.Collections.Specialized
Imports CryTools.Interfaces

Public Class MainControl

    Friend MyAppPath As String
    Friend TempFolder As String
    Friend SourceFolder As String
    Friend UserFolder As String
    ''' <summary>
    ''' Full path of the running assembly, stored under Status as DLLLocation on every save.
    ''' </summary>
    Friend MyDLLName As String = System.Reflection.Assembly.GetExecutingAssembly.Location

#Region "Game Pages"

#Region "Crysis"

    Private Sub btnFindCrysisexe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindCrysisexe.Click
        GetCrysisEXE()
    End Sub

    Private Sub MainControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyAppPath = Application.StartupPath
        gamepix.Image = My.Resources.Game
        ' The ini path must be set before LoadCrysisini runs, since every read and write that
        ' follows goes to this file.
        Crysisini = MyAppPath & "\Game Configs\Crysis.ini"
        LoadCrysisini()
    End Sub

    '-----------------CRYSIS COMMANDS--------------

    Function GetCrysisEXE()

        Dim MyResult As DialogResult

        With ofd

            .Title = "Select your Crysis Executable"
            .FileName = "Crysis"
            .Filter = "Crysis|Cry*.exe"
        End With


        MyResult = ofd.ShowDialog()


        ' Only an OK result goes on to save. The label text is set first because the save writes
        ' GameExeFile from the label, not from CrysisGameExe.
        If MyResult = Windows.Forms.DialogResult.OK Then

            CrysisGameExe = ofd.FileName
            lblCrysisInstall.Text = CrysisGameExe
            lblCrysisInstall.ForeColor = Color.Green


        Else
            Return Nothing
        End If
        ' After saving, the save button is enabled and the game is marked ready, matching what
        ' LoadCrysisini does when it finds a stored game path.
        SaveCrysisini()
        btnCrysisSave.Enabled = True
        IniFile.WriteINIValue(Crysisini, "Status", "GameReady", "Yes")
        Return Nothing
    End Function

    ''' <summary>
    ''' Rewrites the whole configuration from the current controls and labels. Like the other
    ''' Functions here, it returns Nothing, and callers ignore the result.
    ''' </summary>
    Function SaveCrysisini()


        Dim X As Integer
        Dim MyStringCollection As New StringCollection
        Dim MySubStringCollection As StringCollection

        IniFile.WriteINIValue(Crysisini, "Status", "DLLLocation", MyDLLName)
        IniFile.WriteINIValue(Crysisini, "Status", "GameName", "Crysis")

      
            ' Folders must be worked out before the lines below read them. With no game executable
            ' chosen, they keep whatever values they had.
            GetCrysisFolders()

            MyStringCollection.Add("GameExeFile" & "=" & lblCrysisInstall.Text)
            MyStringCollection.Add("EditorExeFile" & "=" & lblEditorInstall.Text)
            MyStringCollection.Add("GameFolder" & "=" & CrysisGameFolder)
            MyStringCollection.Add("Bin32Folder" & "=" & CrysisBin32Folder)
            MyStringCollection.Add("Bin64Folder" & "=" & CrysisBin64Folder)
            MyStringCollection.Add("Mods" & "=" & CrysisModsFolder)
            MyStringCollection.Add("SPLevels" & "=" & CrysisSPLevelsFolder)
            ' Both multiplayer modes start from the same levels folder, one adding Multiplayer\IA
            ' and the other Multiplayer\PS.
            MyStringCollection.Add("MPLevelsMode1" & "=" & CrysisMPLevelsFolder & "\Multiplayer\IA")
            MyStringCollection.Add("MPLevelsMode2" & "=" & CrysisMPLevelsFolder & "\Multiplayer\PS")
            MyStringCollection.Add("MPLevelsMode3" & "=")
            MyStringCollection.Add("MPLevelsMode4" & "=")
            MyStringCollection.Add("MPLevelsMode5" & "=")
            MyStringCollection.Add("MPLevelsMode6" & "=")
            MyStringCollection.Add("MapCommandStart" & "=" & "  +map ")
            MyStringCollection.Add("MapCommandEnd" & "=")
            ' Chr(34) is a double quote, so the stored value is a quote, then -MOD with a space on
            ' each side, then a closing quote.
            MyStringCollection.Add("ModCommand" & "=" & Chr(34) & " -MOD " & Chr(34))
            MyStringCollection.Add("ModLevels" & "=" & "\Game\Levels")

            IniFile.WriteINISection(Crysisini, "Game Settings", MyStringCollection)

            MySubStringCollection = New StringCollection

            ' Each of the sixteen sections is written with empty Description, Command and OnOff
            ' keys before Command1 to Command8 are filled in below, so Command9 to Command16 keep
            ' only empty keys. The collection is cleared after each write so that every section
            ' gets exactly three entries.
            For X = 1 To 16
                MySubStringCollection.Add("Description" & "=")
                MySubStringCollection.Add("Command" & "=")
                MySubStringCollection.Add("OnOff" & "=")

                IniFile.WriteINISection(Crysisini, "Command" & X, MySubStringCollection)
                MySubStringCollection.Clear()
            Next

        Dim MyCommand As String = Nothing

        MyCommand = "Command1"

        IniFile.WriteINIValue(Crysisini, MyCommand, "Description", "RESERVED CON")
        ' The command value itself contains an equals sign and is written whole as one value.
        IniFile.WriteINIValue(Crysisini, MyCommand, "Command", "+con_restricted" & "=0")

        MyCommand = "Command2"

        IniFile.WriteINIValue(Crysisini, MyCommand, "Description", "Crysis Devmode")

        ' OnOff mirrors each checkbox as 1 or 0, which LoadCrysisini reads back to restore the
        ' checkbox.
        If Devmode.Checked Then
            IniFile.WriteINIValue(Crysisini, MyCommand, "Command", " -devmode ")
            IniFile.WriteINIValue(Crysisini, MyCommand, "OnOff", "1")
        Else
            IniFile.WriteINIValue(Crysisini, MyCommand, "Command", "")
            IniFile.WriteINIValue(Crysisini, MyCommand, "OnOff", "0")
        End If

        MyCommand = "Command3"

        IniFile.WriteINIValue(Crysisini, MyCommand, "Description", "FullScreen")

        If FullScreen.Checked = False Then
            IniFile.WriteINIValue(Crysisini, MyCommand, "Command", "+r_Fullscreen" & " " & "0")
            IniFile.WriteINIValue(Crysisini, MyCommand, "OnOff", "0")
        Else
            IniFile.WriteINIValue(Crysisini, MyCommand, "Command", "+r_Fullscreen" & " " & "1")
            IniFile.WriteINIValue(Crysisini, MyCommand, "OnOff", "1")
        End If


        MyCommand = "Command4"

        IniFile.WriteINIValue(Crysisini, MyCommand, "Description", "Display Information")

        If DisplayInfo.Checked Then
            IniFile.WriteINIValue(Crysisini, MyCommand, "Command", "+r_displayinfo" & " " & "1")
            IniFile.WriteINIValue(Crysisini, MyCommand, "OnOff", "1")
        Else
            IniFile.WriteINIValue(Crysisini, MyCommand, "Command", "+r_displayinfo" & " " & "0")
            IniFile.WriteINIValue(Crysisini, MyCommand, "OnOff", "0")
        End If


        MyCommand = "Command5"

        IniFile.WriteINIValue(Crysisini, MyCommand, "Description", "Width")
        ' The text +r_width plus its space is 9 characters, which LoadCrysisini strips with
        ' Substring(9). For example, +r_width 1920 reads back as 1920. No OnOff key is written for
        ' width or height.
        IniFile.WriteINIValue(Crysisini, MyCommand, "Command", "+r_width" & " " & CrysisWidth.Text)


        MyCommand = "Command6"

        IniFile.WriteINIValue(Crysisini, MyCommand, "Description", "Height")
        ' The text +r_Height plus a space is 10 characters, matching Substring(10) on load, so
        ' +r_Height 1080 gives 1080.
        IniFile.WriteINIValue(Crysisini, MyCommand, "Command", "+r_Height" & " " & CrysisHeight.Text)

        MyCommand = "Command7"

        ' If neither DX box is checked, Command7 keeps the empty values written by the loop above,
        ' and load treats those as DX9.
        If DX9.Checked Then
            IniFile.WriteINIValue(Crysisini, MyCommand, "Description", "DX Version")
            IniFile.WriteINIValue(Crysisini, MyCommand, "Command", "-DX9")
        End If

        If DX10.Checked Then
            IniFile.WriteINIValue(Crysisini, MyCommand, "Description", "DX Version")
            IniFile.WriteINIValue(Crysisini, MyCommand, "Command", "-DX10")
        End If

        MyCommand = "Command8"

        IniFile.WriteINIValue(Crysisini, MyCommand, "Description", "HDR Render")

        If HDRRender.Checked Then
            IniFile.WriteINIValue(Crysisini, MyCommand, "Command", "+r_hdrrendering" & " " & "1")
            IniFile.WriteINIValue(Crysisini, MyCommand, "OnOff", "1")
        Else
            IniFile.WriteINIValue(Crysisini, MyCommand, "Command", "+r_hdrrendering" & " " & "0")
            IniFile.WriteINIValue(Crysisini, MyCommand, "OnOff", "0")
        End If

        Return Nothing
    End Function

    Function GetCrysisFolders()

        Dim X As String

        ' CrysisGameFolder first holds the index of the last backslash and then the path cut at
        ' it. Two cuts drop the file name and its folder: C:\Games\Crysis\Bin32\Crysis.exe gives
        ' C:\Games\Crysis\Bin32, then C:\Games\Crysis. A path with fewer than two backslashes
        ' gives an index of -1, and Remove throws. With no game executable chosen yet no folder is
        ' worked out, so an editor picked first is still saved.
        If CrysisGameExe = Nothing Then Return Nothing
        CrysisGameFolder = CrysisGameExe.LastIndexOf(IO.Path.DirectorySeparatorChar)
        CrysisGameFolder = CrysisGameExe.Remove(CrysisGameFolder, CrysisGameExe.Length - CrysisGameFolder)
        X = CrysisGameFolder
        CrysisGameFolder = X.LastIndexOf(IO.Path.DirectorySeparatorChar)
        CrysisGameFolder = X.Remove(CrysisGameFolder, X.Length - CrysisGameFolder)

        ' A missing Bin64 or Bin32 folder is stored as the literal text None rather than left
        ' empty.
        If My.Computer.FileSystem.DirectoryExists(CrysisGameFolder & "\" & "Bin64") Then
            CrysisBin64Folder = CrysisGameFolder & "\" & "Bin64"
        Else
            CrysisBin64Folder = "None"
        End If


        If My.Computer.FileSystem.DirectoryExists(CrysisGameFolder & "\" & "Bin32") Then
            CrysisBin32Folder = CrysisGameFolder & "\" & "Bin32"
        Else
            CrysisBin32Folder = "None"
        End If

        If My.Computer.FileSystem.DirectoryExists(CrysisGameFolder & "\" & "Mods") Then
            CrysisModsFolder = CrysisGameFolder & "\" & "Mods"
        Else
            ' A failed create is ignored and the Mods path is stored anyway, so the saved path may
            ' not exist on disk.
            Try
                My.Computer.FileSystem.CreateDirectory(CrysisGameFolder & "\" & "Mods")
            Catch ex As Exception
            End Try
            CrysisModsFolder = CrysisGameFolder & "\" & "Mods"
        End If

        ' Single and multiplayer levels share the Game\Levels folder. The multiplayer mode paths
        ' add their subfolders in SaveCrysisini.
        CrysisSPLevelsFolder = CrysisGameFolder & "\" & "Game" & "\" & "Levels"
        CrysisMPLevelsFolder = CrysisGameFolder & "\" & "Game" & "\" & "Levels"

        Return Nothing
    End Function

    ''' <summary>
    ''' Read errors are swallowed and missing keys get defaults. In Visual Basic string comparison,
    ''' X = Nothing is also true for an empty string, so empty and missing keys get the same
    ''' default.
    ''' </summary>
    Function LoadCrysisini()

        Dim X As String = Nothing

        Try
            X = IniFile.GetINIValue(Crysisini, "Command2", "OnOff")
        Catch ex As Exception
        End Try

        ' Devmode defaults to on: it is cleared only when OnOff holds something other than 1.
        If X = "1" Or X = Nothing Then
            Devmode.Checked = True
        Else
            Devmode.Checked = False
        End If


        X = Nothing
        Try
            X = IniFile.GetINIValue(Crysisini, "Command3", "OnOff")
        Catch ex As Exception

        End Try

        ' Full screen defaults to on, and only an explicit 0 clears it.
        If X = "0" Then
            FullScreen.Checked = False
        Else
            FullScreen.Checked = True
        End If


        X = Nothing
        Try
            X = IniFile.GetINIValue(Crysisini, "Command4", "OnOff")
        Catch ex As Exception
        End Try

        ' Display info, and HDR below it, default to off and are checked only when OnOff holds a
        ' value other than 0.
        If X = "0" Or X = Nothing Then
            DisplayInfo.Checked = False
        Else
            DisplayInfo.Checked = True
        End If


        X = Nothing
        CrysisWidth.Text = IniFile.GetINIValue(Crysisini, "Command5", "Command")
        ' An empty width falls back to the primary screen's width. Otherwise the 9-character
        ' +r_width prefix is cut off to leave the number.
        If CrysisWidth.Text = "" Or CrysisWidth.Text = Nothing Then
            CrysisintX = Screen.PrimaryScreen.Bounds.Width
            CrysisWidth.Text = CrysisintX
        Else
            CrysisWidth.Text = CrysisWidth.Text.Substring(9, CrysisWidth.Text.Length - 9)
        End If

        CrysisHeight.Text = IniFile.GetINIValue(Crysisini, "Command6", "Command")
        ' Works like width, with the screen height as the fallback and the 10-character +r_Height
        ' prefix.
        If CrysisHeight.Text = "" Or CrysisHeight.Text = Nothing Then
            CrysisintY = Screen.PrimaryScreen.Bounds.Height
            CrysisHeight.Text = CrysisintY
        Else
            CrysisHeight.Text = CrysisHeight.Text.Substring(10, CrysisHeight.Text.Length - 10)
        End If


        Try
            X = IniFile.GetINIValue(Crysisini, "Command7", "Command")
        Catch ex As Exception
        End Try

        ' An empty or missing value selects DX9. Any other unknown text leaves both boxes as they
        ' were.
        If X = "" Or X = Nothing Then
            DX9.Checked = True
        ElseIf X = "-DX9" Then
            DX9.Checked = True
        ElseIf X = "-DX10" Then
            DX10.Checked = True
        End If

        X = Nothing
        Try
            X = IniFile.GetINIValue(Crysisini, "Command8", "OnOff")
        Catch ex As Exception
        End Try

        If X = "0" Or X = Nothing Then
            HDRRender.Checked = False
        Else
            HDRRender.Checked = True
        End If

        Try
            CrysisGameExe = IniFile.GetINIValue(Crysisini, "Game Settings", "GameExeFile")
        Catch ex As Exception

        End Try
        lblCrysisInstall.Text = CrysisGameExe

        Try
            CrysisEditorExe = IniFile.GetINIValue(Crysisini, "Game Settings", "EditorExeFile")
        Catch ex As Exception

        End Try
        lblEditorInstall.Text = CrysisEditorExe

        ' GameReady and the save button depend only on whether a game path is stored, so a fresh
        ' ini starts with saving disabled until an executable is picked.
        If CrysisGameExe = Nothing Then
            btnCrysisSave.Enabled = False
            IniFile.WriteINIValue(Crysisini, "Status", "GameReady", "No")


        Else
            btnCrysisSave.Enabled = True
            IniFile.WriteINIValue(Crysisini, "Status", "GameReady", "Yes")
        End If

        If CrysisEditorExe = Nothing Then
            IniFile.WriteINIValue(Crysisini, "Status", "EditorReady", "No")
        Else
            IniFile.WriteINIValue(Crysisini, "Status", "EditorReady", "Yes")
        End If
        Return Nothing
    End Function


#End Region


#End Region

    Private Sub btnCrysisSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCrysisSave.Click
        ' Rewrites the ini from whatever the controls and install labels show at this moment.
        SaveCrysisini()

    End Sub

    Private Sub btnFindEditorexe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindEditorexe.Click
        GetEditorEXE()


    End Sub

    Function GetEditorEXE()

        Dim MyResult As DialogResult

        With ofd

            .Title = "Select your Editor Executable"
            .FileName = "Editor"
            .Filter = "Editor|Editor*.exe"

        End With
        ' This title replaces the one set in the With block, so the dialog shows this text.
        ofd.Title = "Select your Editor.exe"


        MyResult = ofd.ShowDialog()

        If MyResult = Windows.Forms.DialogResult.OK Then
            ' The label is set before saving because SaveCrysisini writes EditorExeFile from it.
            CrysisEditorExe = ofd.FileName
            lblEditorInstall.Text = CrysisEditorExe
            lblEditorInstall.ForeColor = Color.Green

        Else
            ' A cancelled dialog saves nothing and leaves EditorReady as it was.
            Return Nothing
        End If
        SaveCrysisini()
        ' EditorReady is marked after the save. GameReady is left as the save or the earlier load
        ' set it.
        IniFile.WriteINIValue(Crysisini, "Status", "EditorReady", "Yes")

        Return Nothing
    End Function
End Class
