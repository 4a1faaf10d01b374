Imports CryTools.Interfaces, CryTools.Core


''' <summary>
''' Settings panel that reads and writes the game's launch options in Game Configs\CrysisWarhead.ini
''' under the application folder.
''' </summary>
Public Class MainControl

    '----------------------Shared Variables-------------------------
    Friend MyAppPath, TempFolder, SourceFolder, UserFolder As String
    ''' <summary>
    ''' The full path of this assembly, saved under Status so that other managers can locate it.
    ''' </summary>
    Friend MyDLLName As String = Reflection.Assembly.GetExecutingAssembly.Location


#Region "Load Crysis Warhead ini and look for EXE or Locations"
    Private Sub btnFindCrysisWarheadexe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindCrysisWarheadexe.Click


        'Begin the search

        'This is the effing trick to do it, simple!
        GetCrysisWarheadEXE()

    End Sub

    Private Sub MainControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Load ini Path
        MyAppPath = Application.StartupPath

        'Set the picture in the loader to match game
        gamepix.Image = My.Resources.Game

        'Point to the master ini
        CrysisWarheadini = MyAppPath & "\Game Configs\CrysisWarhead.ini"

        'First time we load in up the ini and see if an EXE Location is there
        LoadCrysisWarheadini()

    End Sub

    ''' <summary>
    ''' Asks for the game executable, shows it in the label, saves all settings, then marks the game
    ''' as ready.
    ''' </summary>
    Function GetCrysisWarheadEXE()

        'First Lets look for the default EXE that crytek provides and ask the user to locate it if that cant be found in the default path

        With ofd
            .Title = "Select your Crysis Wars Executable"
            .FileName = "Crysis Warhead"
            .Filter = "Crysis|Cry*.exe"
        End With

        'Begin the search prompt for CRYSIS.exe

        Dim searchexe As DialogResult
        searchexe = ofd.ShowDialog

        ' On cancel the function leaves before anything is written, so the ini keeps its earlier
        ' paths and status.
        If searchexe = Windows.Forms.DialogResult.OK Then

            'Get the game exe from the dialog
            CrysisWarheadGameExe = ofd.FileName
            lblCrysisWarheadInstall.Text = CrysisWarheadGameExe
            lblCrysisWarheadInstall.ForeColor = Color.Green

        Else

            'User cancelled out

            Exit Function

        End If

        SaveCrysisWarheadini()

        ' Enabled only after a path is chosen, since saving needs the executable path to work out
        ' the folders.
        btnCrysisWarheadSave.Enabled = True
        IniFile.WriteINIValue(CrysisWarheadini, "Status", "GameReady", "Yes")

    End Function

    ''' <summary>
    ''' Writes status, paths and the Command1 to Command7 switches from the current state of the
    ''' controls.
    ''' </summary>
    Function SaveCrysisWarheadini()
        'Write some information in case apps from other managers need it
        IniFile.WriteINIValue(CrysisWarheadini, "Status", "DLLLocation", MyDLLName)
        IniFile.WriteINIValue(CrysisWarheadini, "Status", "GameName", "CrysisWarhead")

        'First get the folders and then we can save everything
        Call GetCrysisWarheadFolders()

        '***************************************************************************************************************************************
        'Devmode Setting
        'We need to add commands to the ini before execute.

        Dim strCol As New Specialized.StringCollection
        ' These values come from the label text and not from the path variables. A label never set
        ' shows the designer text "None", and that text is what gets saved.
        strCol.Add("GameExeFile=" & lblCrysisWarheadInstall.Text)
        strCol.Add("EditorExeFile=" & lblEditorInstall.Text)
        strCol.Add("GameFolder=" & CrysisWarheadGameFolder)
        strCol.Add("Bin32Folder=" & CrysisWarheadBin32Folder)
        strCol.Add("Bin64Folder=" & CrysisWarheadBin64Folder)
        strCol.Add("Mods=" & CrysisWarheadModsFolder)
        strCol.Add("SPLevels=" & CrysisWarheadSPLevelsFolder)
        strCol.Add("MPLevelsMode1=")
        strCol.Add("MPLevelsMode2=")
        strCol.Add("MPLevelsMode3=")
        strCol.Add("MPLevelsMode4=")
        strCol.Add("MPLevelsMode5=")
        strCol.Add("MPLevelsMode6=")
        strCol.Add("MapCommandStart=  +map ")
        strCol.Add("MapCommandEnd=")
        ' The doubled quotes make the stored line read ModCommand=" -MOD " with the quote marks
        ' included.
        strCol.Add("ModCommand="" -MOD """)
        strCol.Add("ModLevels=\Game\Levels")
        IniFile.WriteINISection(CrysisWarheadini, "Game Settings", strCol)

        'Add some sections for settings
        Dim strColCrysisWarheadLoad As New Specialized.StringCollection

        ' Writes empty Command1 to Command16 sections first. The single-value writes below then
        ' fill only sections 1 to 7, and 8 to 16 keep empty keys.
        For a = 1 To 16
            'Add all the next spaces for all the sections
            strColCrysisWarheadLoad.Add("Description=")
            strColCrysisWarheadLoad.Add("Command=")
            strColCrysisWarheadLoad.Add("OnOff=")
            IniFile.WriteINISection(CrysisWarheadini, "Command" & a, strColCrysisWarheadLoad)

            ' Cleared on each pass so that every section gets exactly its three keys and not the
            ' keys of earlier passes.
            strColCrysisWarheadLoad.Clear()
        Next

        Dim str1 As String = Nothing

        str1 = "Command1"
        ' Command1 gets no OnOff value here, so it keeps the empty one written by the loop.
        IniFile.WriteINIValue(CrysisWarheadini, str1, "Description", "RESERVED CON")
        IniFile.WriteINIValue(CrysisWarheadini, str1, "Command", "+con_restricted=0")

        str1 = "Command2"
        IniFile.WriteINIValue(CrysisWarheadini, str1, "Description", "Crysis Devmode")

        If Devmode.Checked = True Then
            IniFile.WriteINIValue(CrysisWarheadini, str1, "Command", " -devmode ")
            IniFile.WriteINIValue(CrysisWarheadini, str1, "OnOff", "1")
        Else
            IniFile.WriteINIValue(CrysisWarheadini, str1, "Command", "")
            IniFile.WriteINIValue(CrysisWarheadini, str1, "OnOff", "0")
        End If
        '************************************************************************************************************************************************

        '********************************************************************************************************************************************
        'Full Screen
        'We need to add commands to the ini before execute.

        str1 = "Command3"
        IniFile.WriteINIValue(CrysisWarheadini, str1, "Description", "FullScreen")
        If FullScreen.Checked = False Then
            IniFile.WriteINIValue(CrysisWarheadini, str1, "Command", "+r_Fullscreen 0")
            IniFile.WriteINIValue(CrysisWarheadini, str1, "OnOff", "0")
        Else
            IniFile.WriteINIValue(CrysisWarheadini, str1, "Command", "+r_Fullscreen 1")
            IniFile.WriteINIValue(CrysisWarheadini, str1, "OnOff", "1")
        End If


        '************************************************************************************************************************************************

        '********************************************************************************************************************************************
        'Display Information
        'We need to add commands to the ini before execute.


        str1 = "Command4"
        IniFile.WriteINIValue(CrysisWarheadini, str1, "Description", "Display Information")
        If DisplayInfo.Checked = True Then
            IniFile.WriteINIValue(CrysisWarheadini, str1, "Command", "+r_displayinfo 1")
            IniFile.WriteINIValue(CrysisWarheadini, str1, "OnOff", "1")
        Else
            IniFile.WriteINIValue(CrysisWarheadini, str1, "Command", "+r_displayinfo 0")
            IniFile.WriteINIValue(CrysisWarheadini, str1, "OnOff", "0")
        End If


        '************************************************************************************************************************************************

        '********************************************************************************************************************************************
        'Crysis Resolution
        'We need to add commands to the ini before execute.

        str1 = "Command5"
        IniFile.WriteINIValue(CrysisWarheadini, str1, "Description", "Width")
        ' The prefix here must stay exactly 9 characters long, because loading cuts the width back
        ' out with Substring(9).
        IniFile.WriteINIValue(CrysisWarheadini, str1, "Command", "+r_width " & CrysisWidth.Text)

        str1 = "Command6"
        IniFile.WriteINIValue(CrysisWarheadini, str1, "Description", "Height")
        ' The prefix here must stay exactly 10 characters long, because loading cuts the height
        ' back out with Substring(10).
        IniFile.WriteINIValue(CrysisWarheadini, str1, "Command", "+r_Height " & CrysisHeight.Text)
        '************************************************************************************************************************************************

        '********************************************************************************************************************************************
        'DX9 or DX10?
        'We need to add commands to the ini before execute.
        str1 = "Command7"
        ' DX9 and DX10 are radio buttons in the same group box, so at most one of these two blocks
        ' writes Command7.
        If DX9.Checked = True Then
            IniFile.WriteINIValue(CrysisWarheadini, str1, "Description", "DX Version")
            IniFile.WriteINIValue(CrysisWarheadini, str1, "Command", "-DX9")
        End If
        If DX10.Checked = True Then
            IniFile.WriteINIValue(CrysisWarheadini, str1, "Description", "DX Version")
            IniFile.WriteINIValue(CrysisWarheadini, str1, "Command", "-DX10")
        End If
        '******************** End ***************************************************************************************************************

    End Function

    ''' <summary>
    ''' Works out the game root, Bin32, Bin64, Mods and level folders from the chosen executable
    ''' path. A Bin folder that is absent is stored as "None".
    ''' </summary>
    Function GetCrysisWarheadFolders()

        '**************************************Manipulate the EXE and get the Folder locations************************************************************
        'With no game exe chosen yet there is no folder to work out, so an editor picked first is still saved
        If CrysisWarheadGameExe = Nothing Then Exit Function

        'Cut the exe name out of the string so we just have a path
        CrysisWarheadGameFolder = CrysisWarheadGameExe.LastIndexOf(IO.Path.DirectorySeparatorChar)
        ' Cuts from the last backslash to the end to drop the file name, so
        ' "C:\Games\CW\Bin32\Crysis.exe" becomes "C:\Games\CW\Bin32".
        CrysisWarheadGameFolder = CrysisWarheadGameExe.Remove(CrysisWarheadGameFolder, CrysisWarheadGameExe.Length - CrysisWarheadGameFolder)

        'Remove the \BIN64 or the \BIN32 or whatever so we have the path to the root
        Dim CrysisWarheadtempGameFolder As String = CrysisWarheadGameFolder

        CrysisWarheadGameFolder = CrysisWarheadtempGameFolder.LastIndexOf(IO.Path.DirectorySeparatorChar)
        ' A second cut drops one more folder, so "C:\Games\CW\Bin32" becomes "C:\Games\CW". The
        ' executable is therefore taken to sit exactly one folder below the game root.
        CrysisWarheadGameFolder = CrysisWarheadtempGameFolder.Remove(CrysisWarheadGameFolder, CrysisWarheadtempGameFolder.Length - CrysisWarheadGameFolder)


        'Check for the BIN FOLDERS
        If My.Computer.FileSystem.DirectoryExists(CrysisWarheadGameFolder & "\Bin64") Then
            CrysisWarheadBin64Folder = CrysisWarheadGameFolder & "\Bin64"
        Else
            CrysisWarheadBin64Folder = "None"
        End If

        If My.Computer.FileSystem.DirectoryExists(CrysisWarheadGameFolder & "\Bin32") Then
            CrysisWarheadBin32Folder = CrysisWarheadGameFolder & "\Bin32"
        Else
            CrysisWarheadBin32Folder = "None"
        End If

        'Check for a mod folder
        If My.Computer.FileSystem.DirectoryExists((CrysisWarheadGameFolder & "\Mods")) Then
            CrysisWarheadModsFolder = CrysisWarheadGameFolder & "\Mods"

        Else
            'No Mod folder
            'Create a folder here so we can point to it

            Try
                ' Any failure to create the folder is ignored, and the Mods path below is still
                ' stored.
                My.Computer.FileSystem.CreateDirectory(CrysisWarheadGameFolder & "\Mods")

            Catch ex As Exception

            End Try
            CrysisWarheadModsFolder = CrysisWarheadGameFolder & "\Mods"

        End If

        'Default level locations for Crysis for Single Player and Multiplayer are the same so we can get these
        'No point moving the entire levels folder over as well so we need to assign a new path for that to work
        CrysisWarheadSPLevelsFolder = CrysisWarheadGameFolder & "\Game\Levels"
        ' Single player and multiplayer levels share one folder under Game\Levels.
        CrysisWarheadMPLevelsFolder = CrysisWarheadGameFolder & "\Game\Levels"

    End Function

    ''' <summary>
    ''' Fills the controls from the ini, writes the GameReady and EditorReady status, and enables
    ''' saving only when a game path is stored.
    ''' </summary>
    Function LoadCrysisWarheadini()

        '************************************************************************************************************************************

        'Devmode
        'We need to load the ini and set the checkbox
        Dim strCheck As String = Nothing
        Try
            strCheck = IniFile.GetINIValue(CrysisWarheadini, "Command2", "OnOff")
        Catch ex As Exception
        End Try


        ' A missing value counts as on, which matches the designer default for Devmode.
        If strCheck = "1" Or strCheck = Nothing Then
            Devmode.Checked = True
        Else
            Devmode.Checked = False
        End If

        '************************************************************************************************************************************



        '************************************************************************************************************************************
        'FullScreen
        'We need to load the ini and set the checkbox
        strCheck = Nothing
        Try
            strCheck = IniFile.GetINIValue(CrysisWarheadini, "Command3", "OnOff")
        Catch ex As Exception
        End Try

        ' Only an explicit "0" turns full screen off. Any other value, or no value, leaves it on.
        If strCheck = "0" Then
            FullScreen.Checked = False
        Else
            FullScreen.Checked = True
        End If
        '************************************************************************************************************************************


        '************************************************************************************************************************************
        'DisplayInfo
        'We need to load the ini and set the checkbox
        strCheck = Nothing
        Try
            strCheck = IniFile.GetINIValue(CrysisWarheadini, "Command4", "OnOff")
        Catch ex As Exception
        End Try

        ' A missing value counts as off for on-screen info.
        If strCheck = "0" Or strCheck = Nothing Then
            DisplayInfo.Checked = False
        Else
            DisplayInfo.Checked = True
        End If
        '************************************************************************************************************************************


        '************************************************************************************************************************************
        'Crysis Resolution 
        'We need to load the ini and set the textboxes
        strCheck = Nothing
        CrysisWidth.Text = IniFile.GetINIValue(CrysisWarheadini, "Command5", "Command")
        If CrysisWidth.Text = "" Or CrysisWidth.Text = Nothing Then
            ' With no stored width, the primary screen size is used, as the resolution label on
            ' the panel says.
            CrysisWarheadintX = Screen.PrimaryScreen.Bounds.Width
            CrysisWidth.Text = CrysisWarheadintX
        Else
            ' Strips the 9-character prefix "+r_width " that the save step writes, so "+r_width
            ' 1920" gives "1920". Changing the prefix on the save side breaks this offset.
            CrysisWidth.Text = CrysisWidth.Text.Substring(9, CrysisWidth.Text.Length - 9)
        End If

        CrysisHeight.Text = IniFile.GetINIValue(CrysisWarheadini, "Command6", "Command")
        If CrysisHeight.Text = "" Or CrysisHeight.Text = Nothing Then
            CrysisWarheadintY = Screen.PrimaryScreen.Bounds.Height
            CrysisHeight.Text = CrysisWarheadintY
        Else
            ' Strips the 10-character prefix "+r_Height ", so "+r_Height 1080" gives "1080". It
            ' must stay in step with the text written for Command6.
            CrysisHeight.Text = CrysisHeight.Text.Substring(10, CrysisHeight.Text.Length - 10)
        End If
        '************************************************************************************************************************************

        '************************************************************************************************************************************

        'If no command is there just default to DX9 on first run
        Try
            strCheck = IniFile.GetINIValue(CrysisWarheadini, "Command7", "Command")
        Catch ex As Exception
        End Try

        ' No stored command falls back to DX9, matching the designer default.
        If strCheck = "" Or strCheck = Nothing Then
            DX9.Checked = True
        ElseIf strCheck = "-DX9" Then
            DX9.Checked = True
        ElseIf strCheck = "-DX10" Then
            DX10.Checked = True
        End If
        '***********************************************************************************************************


        '*************************************************************************************************************
        'Load exe search here before starting form load since ini is loaded

        Try
            CrysisWarheadGameExe = IniFile.GetINIValue(CrysisWarheadini, "Game Settings", "GameExeFile")
        Catch ex As Exception

        End Try

        lblCrysisWarheadInstall.Text = CrysisWarheadGameExe

        Try
            CrysisWarheadEditorExe = IniFile.GetINIValue(CrysisWarheadini, "Game Settings", "EditorExeFile")
        Catch ex As Exception

        End Try

        lblEditorInstall.Text = CrysisWarheadEditorExe

        ' Save stays disabled without a game executable, because saving derives every folder by
        ' cutting that path.
        If CrysisWarheadGameExe = Nothing Then
            btnCrysisWarheadSave.Enabled = False

            IniFile.WriteINIValue(CrysisWarheadini, "Status", "GameReady", "No")
        Else
            btnCrysisWarheadSave.Enabled = True
            IniFile.WriteINIValue(CrysisWarheadini, "Status", "GameReady", "Yes")
        End If

        If CrysisWarheadEditorExe = Nothing Then
            IniFile.WriteINIValue(CrysisWarheadini, "Status", "EditorReady", "No")
        Else
            IniFile.WriteINIValue(CrysisWarheadini, "Status", "EditorReady", "Yes")
        End If
        '********************************************************************************************************************************

    End Function
#End Region
    Private Sub btnCrysisWarheadSave_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnCrysisWarheadSave.Click
        Call SaveCrysisWarheadini()
    End Sub

    Private Sub btnFindEditorexe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindEditorexe.Click


        'Begin the search

        'This is the effing trick to do it, simple!
        GetEditorEXE()

    End Sub

    ''' <summary>
    ''' Asks for the editor executable, then saves the settings and marks the editor as ready.
    ''' </summary>
    Function GetEditorEXE()

        'First Lets look for the default EXE that crytek provides and ask the user to locate it if that cant be found in the default path

        With ofd
            .Title = "Select your Wars Editor"
            .FileName = "Editor"
            .Filter = "Editor|Editor*.exe"
        End With

        'Begin the search prompt for Editor.exe

        Dim searchexe As DialogResult
        searchexe = ofd.ShowDialog

        If searchexe = Windows.Forms.DialogResult.OK Then

            'Get the editor exe from the dialog
            CrysisWarheadEditorExe = ofd.FileName
            lblEditorInstall.Text = CrysisWarheadEditorExe
            lblEditorInstall.ForeColor = Color.Green

        Else
            'User cancelled out, so nothing is saved and EditorReady stays as it was
            Exit Function
        End If

        SaveCrysisWarheadini()
        IniFile.WriteINIValue(CrysisWarheadini, "Status", "EditorReady", "Yes")

    End Function

End Class
