Imports System.Windows.Forms
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Drawing
Imports CryTools.Interfaces

''' <summary>
''' Game plugin for the launcher. Single player maps, multiplayer maps and mods are read from
''' folders named in FarCry.ini. Each level folder's level.pak is opened to read levelinfo.xml
''' and sort the level by game mode.
''' </summary>
Public Class Plugintool
    Implements CTPlugin

    'ONLY EDIT THE FOLLOWING---------------------------------------------------------------------------
    'Needed"""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""

    'Name of the plugin.
    Public ReadOnly Property Name() As String Implements CryTools.Interfaces.CTPlugin.Name
        Get
            Return "FarCry"
        End Get
    End Property

    'File extensions and folder extraction types.
    Public ReadOnly Property DDLType() As String Implements CryTools.Interfaces.CTPlugin.DDLType
        Get
            Return "FarCry Config"
        End Get
    End Property

    'Type of plugin
    Public ReadOnly Property PlugType() As String Implements CryTools.Interfaces.CTPlugin.PlugType
        Get
            Return "Game"
        End Get
    End Property

    'Name of the ".ini" file.
    Public ReadOnly Property IniFileName() As String Implements CryTools.Interfaces.CTPlugin.IniFileName
        Get
            Return "FarCry.ini"
        End Get
    End Property

    'Author Name/s.
    Public ReadOnly Property AuthorName() As String Implements CryTools.Interfaces.CTPlugin.AuthorName
        Get
            Return "Alex Sample"
        End Get
    End Property

    'Plugin Version.
    Public ReadOnly Property PluginVersion() As String Implements CryTools.Interfaces.CTPlugin.PluginVersion
        Get
            Return "v1.4"
        End Get
    End Property

    'Plugin Description, useful info of the game for anybody whoreads it.
    Public ReadOnly Property PluginDesc() As String Implements CryTools.Interfaces.CTPlugin.PluginDesc
        Get
            Return "FarCry" & vbNewLine & "Publisher: Electronic Arts" & vbNewLine & "Developer: Crytek"
        End Get
    End Property

    'Plugin Website support URL.
    Public ReadOnly Property PluginSupportURL() As String Implements CryTools.Interfaces.CTPlugin.PluginSupportURL
        Get
            Return "http://plugins-forum.example/game-tools-plugins-f14.html"
        End Get
    End Property

    'Gets a list of single player levels.
    Public ReadOnly Property SPLevels() As System.Array Implements CryTools.Interfaces.CTPlugin.SPLevels
        Get
            Return Me.SinglePlayerMaps()
        End Get
    End Property

    'Gets a list of multiplayer mode levels (1-3).
    Public ReadOnly Property MPLevels1() As System.Array Implements CryTools.Interfaces.CTPlugin.MPLevels1
        Get
            Return GetMPLevels1()
        End Get
    End Property
    Public ReadOnly Property MPLevels2() As System.Array Implements CryTools.Interfaces.CTPlugin.MPLevels2
        Get
            Return GetMPLevels2()
        End Get
    End Property
    Public ReadOnly Property MPLevels3() As System.Array Implements CryTools.Interfaces.CTPlugin.MPLevels3
        Get
            Return GetMPLevels3()
        End Get
    End Property
    ''' <summary>
    ''' MPModes lists only three modes, so slots 4 to 6 return Nothing.
    ''' </summary>
    Public ReadOnly Property MPLevels4() As System.Array Implements CryTools.Interfaces.CTPlugin.MPLevels4
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property MPLevels5() As System.Array Implements CryTools.Interfaces.CTPlugin.MPLevels5
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property MPLevels6() As System.Array Implements CryTools.Interfaces.CTPlugin.MPLevels6
        Get
            Return Nothing
        End Get
    End Property

    'Vbls and Consts have been moved to the Config file.
    'Gets a list of multiplayer game modes.
    Public ReadOnly Property MPModes() As System.Array Implements CryTools.Interfaces.CTPlugin.MPModes
        Get
            ' This order matches MPLevels1 to MPLevels3. Mode 1 keeps Assault levels, mode 2
            ' keeps FFA and mode 3 keeps TDM.
            Dim Mode(2) As String 'Increase dimension as required.
            Mode(0) = "Assault"
            Mode(1) = "FFA"
            Mode(2) = "TDM"
            Return Mode
        End Get
    End Property

    'Load Map Type(File or Folder)
    Public ReadOnly Property MapLoadByType() As String Implements CryTools.Interfaces.CTPlugin.MapLoadByType
        Get
            Return "Folder"
        End Get
    End Property

    'Level Name of the Pak map to be unpacked, inc. the extension.
    Public ReadOnly Property MapLoadByFileName() As String Implements CryTools.Interfaces.CTPlugin.MapLoadByFileName
        Get
            Return Nothing
        End Get
    End Property

    'Editor Load Type(File or Folder) any folders below will cause problems with loader.
    Public ReadOnly Property EditorLoadByType() As String Implements CryTools.Interfaces.CTPlugin.EditorLoadByType
        Get
            Return "File"
        End Get
    End Property

    'Editor File extensions or folder type to load.
    Public ReadOnly Property EditorLoadByFileName() As String Implements CryTools.Interfaces.CTPlugin.EditorLoadByFileName
        Get
            Return ".cry"
        End Get
    End Property

    'Gets a list of single player levels.
    Public Function SinglePlayerMaps() As System.Array
        ' The ini is read from Game Configs under the launcher's startup folder, not from the
        ' CryToolsini path.
        Dim TXTfilepath As Object = Application.StartupPath & "\Game Configs\" & Me.IniFileName
        Dim MapFind As String = Nothing
        Dim Records As String()
        Dim lvln As Integer
        Dim Maps As System.Array

        Try
            MapFind = IniFile.GetINIValue(TXTfilepath, "Game Settings", "SPLevels")
        Catch ex As Exception
            'No failzo code - Doesn't show error box, program just carries on!
        End Try

        ' In VB, comparing a String to Nothing is also true for "". A missing key, an empty
        ' value or a failed read all return Nothing.
        If MapFind = Nothing Then
            Return Nothing
        End If

        'Copy array to alow dimension change.
        Maps = GetSPFoldersInDirectory(MapFind)
        Dim X As Integer = 0
        ' Records(0) is never filled, so the returned array always starts with a Nothing slot
        ' and the names begin at index 1. Callers must skip it.
        ReDim Records(0)
        For X = 0 To Maps.Length - 1
            ' ReturnVal(0) from the folder search is always Nothing and is skipped here.
            If Maps(X) IsNot Nothing Then
                lvln = 0
                Dim M As String = Maps(X)
                lvln = M.LastIndexOf(IO.Path.DirectorySeparatorChar)
                ' Keeps the part after the last backslash. For "C:\Games\Levels\Pier", the
                ' length is 20 and the last "\" is at 15, so this is Substring(16, 4) =
                ' "Pier". With no backslash, lvln is -1 and the whole string is kept.
                M = M.Substring(lvln + 1, (Maps(X).length - lvln) - 1)
                ReDim Preserve Records(UBound(Records) + 1)
                Records(UBound(Records)) = M
            End If
        Next

        Return Records
    End Function

    'Single Player function in plugin
    Public Function GetSPFoldersInDirectory(ByVal Directory As String) As String()
        'Variables
        Dim ReturnVal(0) As String
        Try
            Dim RootDirectory As String = Directory
            Dim FoundFolder As String
            Dim BadLevel As Integer
            ' If the folder is missing or cannot be listed, the outer Catch returns the array
            ' holding only its empty first slot. The caller then returns a one-element array
            ' of Nothing, not Nothing.
            For Each FoundFolder In System.IO.Directory.GetDirectories(RootDirectory)
                BadLevel = 0
                Try
                    ' levelinfo.xml has no subfolder, so Extract does not create CryToolsTemp.
                    ' That folder must already exist, or File.Create throws and every level is
                    ' skipped. All folders share this one temp copy of levelinfo.xml.
                    Extract(FoundFolder & "\level.pak", "levelinfo.xml", CryToolsTemp)
                    Dim fs As System.IO.StreamReader = New System.IO.StreamReader(CryToolsTemp & "\levelinfo.xml")
                    Dim s As String
                    s = fs.ReadToEnd()
                    fs.Close()
                    s = s.ToUpper
                    ' A level counts as single player only when its info names none of the
                    ' three modes. Upper-casing first makes the match case-insensitive, and
                    ' Contains matches a prefix, so NAME="FFA2 also counts as FFA.
                    If s.Contains("NAME=""ASSAULT") Then
                        BadLevel = 1
                    End If
                    If s.Contains("NAME=""FFA") Then
                        BadLevel = 1
                    End If
                    If s.Contains("NAME=""TDM") Then
                        BadLevel = 1
                    End If
                    If BadLevel = 0 Then
                        ReDim Preserve ReturnVal(UBound(ReturnVal) + 1)
                        ReturnVal(UBound(ReturnVal)) = FoundFolder
                    End If
                Catch ex As Exception
                    ' Any failure for this folder, such as a missing level.pak, a bad zip or a
                    ' missing temp folder, drops only this folder and the loop moves on.
                    BadLevel = 0
                End Try
                BadLevel = 0
            Next
        Catch ex As Exception
        End Try
        Return ReturnVal
    End Function

    'Mode 1.
    'Gets a list of multiplayer mode levels.
    Public Function GetMPLevels1() As System.Array
        Dim TXTfilepath As Object = Application.StartupPath & "\Game Configs\" & Me.IniFileName
        Dim MapFind As String = Nothing
        Dim Records As String()
        Dim lvln As Integer
        Dim Maps As System.Array

        Try
            MapFind = IniFile.GetINIValue(TXTfilepath, "Game Settings", "MPLevelsMode1")
        Catch ex As Exception
            'No failzo code - Doesn't show error box, program just carries on!
        End Try

        If MapFind = Nothing Then
            Return Nothing
        End If

        'Copy array to alow dimension change.
        Maps = GetMPFolderLevels1(MapFind)
        Dim X As Integer = 0
        ReDim Records(0)
        For X = 0 To Maps.Length - 1
            If Maps(X) IsNot Nothing Then
                lvln = 0
                Dim M As String = Maps(X)
                lvln = M.LastIndexOf(IO.Path.DirectorySeparatorChar)
                ' Same trim as in SinglePlayerMaps. Only the folder name after the last
                ' backslash is kept.
                M = M.Substring(lvln + 1, (Maps(X).length - lvln) - 1)
                ReDim Preserve Records(UBound(Records) + 1)
                Records(UBound(Records)) = M
            End If
        Next

        Return Records
    End Function

    'Mode1 1 - Multiplayer.
    Public Function GetMPFolderLevels1(ByVal Directory As String) As String()
        'Variables
        Dim ReturnVal(0) As String
        Try
            Dim RootDirectory As String = Directory
            Dim FoundFolder As String
            Dim BadLevel As Integer
            For Each FoundFolder In System.IO.Directory.GetDirectories(RootDirectory)
                BadLevel = 0
                Try
                    Extract(FoundFolder & "\level.pak", "levelinfo.xml", CryToolsTemp)
                    Dim fs As System.IO.StreamReader = New System.IO.StreamReader(CryToolsTemp & "\levelinfo.xml")
                    Dim s As String
                    s = fs.ReadToEnd()
                    fs.Close()
                    s = s.ToUpper
                    If s.Contains("NAME=""FFA") Then
                        BadLevel = 0
                    End If
                    If s.Contains("NAME=""TDM") Then
                        BadLevel = 0
                    End If
                    ' The Assault check runs last, so any level naming Assault is listed in
                    ' mode 1 whatever other modes it also names.
                    If s.Contains("NAME=""ASSAULT") Then
                        BadLevel = 1
                    End If
                    If BadLevel = 1 Then
                        ReDim Preserve ReturnVal(UBound(ReturnVal) + 1)
                        ReturnVal(UBound(ReturnVal)) = FoundFolder
                    End If
                Catch ex As Exception
                    BadLevel = 0
                End Try
                BadLevel = 0
            Next
        Catch ex As Exception
        End Try
        Return ReturnVal
    End Function

    'Mode 2.
    'Gets a list of multiplayer mode levels.
    Public Function GetMPLevels2() As System.Array
        Dim TXTfilepath As Object = Application.StartupPath & "\Game Configs\" & Me.IniFileName
        Dim MapFind As String = Nothing
        Dim Records As String()
        Dim lvln As Integer
        Dim Maps As System.Array

        Try
            MapFind = IniFile.GetINIValue(TXTfilepath, "Game Settings", "MPLevelsMode2")
        Catch ex As Exception
            'No failzo code - Doesn't show error box, program just carries on!
        End Try

        If MapFind = Nothing Then
            Return Nothing
        End If

        'Copy array to alow dimension change.
        Maps = GetMPFolderLevels2(MapFind)
        Dim X As Integer = 0
        ReDim Records(0)
        For X = 0 To Maps.Length - 1
            If Maps(X) IsNot Nothing Then
                lvln = 0
                Dim M As String = Maps(X)
                lvln = M.LastIndexOf(IO.Path.DirectorySeparatorChar)
                M = M.Substring(lvln + 1, (Maps(X).length - lvln) - 1)
                ReDim Preserve Records(UBound(Records) + 1)
                Records(UBound(Records)) = M
            End If
        Next

        Return Records
    End Function

    'Mode2 1 - Multiplayer.
    Public Function GetMPFolderLevels2(ByVal Directory As String) As String()
        'Variables
        Dim ReturnVal(0) As String
        Try
            Dim RootDirectory As String = Directory
            Dim FoundFolder As String
            Dim BadLevel As Integer
            For Each FoundFolder In System.IO.Directory.GetDirectories(RootDirectory)
                BadLevel = 0
                Try
                    Extract(FoundFolder & "\level.pak", "levelinfo.xml", CryToolsTemp)
                    Dim fs As System.IO.StreamReader = New System.IO.StreamReader(CryToolsTemp & "\levelinfo.xml")
                    Dim s As String
                    s = fs.ReadToEnd()
                    fs.Close()
                    s = s.ToUpper
                    If s.Contains("NAME=""ASSAULT") Then
                        BadLevel = 0
                    End If
                    If s.Contains("NAME=""TDM") Then
                        BadLevel = 0
                    End If
                    ' The FFA check runs last, so any level naming FFA is listed in mode 2
                    ' whatever other modes it also names.
                    If s.Contains("NAME=""FFA") Then
                        BadLevel = 1
                    End If
                    If BadLevel = 1 Then
                        ReDim Preserve ReturnVal(UBound(ReturnVal) + 1)
                        ReturnVal(UBound(ReturnVal)) = FoundFolder
                    End If
                Catch ex As Exception
                    BadLevel = 0
                End Try
                BadLevel = 0
            Next
        Catch ex As Exception
        End Try
        Return ReturnVal
    End Function

    'Mode 3.
    'Gets a list of multiplayer mode levels.
    Public Function GetMPLevels3() As System.Array
        Dim TXTfilepath As Object = Application.StartupPath & "\Game Configs\" & Me.IniFileName
        Dim MapFind As String = Nothing
        Dim Records As String()
        Dim lvln As Integer
        Dim Maps As System.Array

        Try
            MapFind = IniFile.GetINIValue(TXTfilepath, "Game Settings", "MPLevelsMode3")
        Catch ex As Exception
            'No failzo code - Doesn't show error box, program just carries on!
        End Try

        If MapFind = Nothing Then
            Return Nothing
        End If

        'Copy array to alow dimension change.
        Maps = GetMPFolderLevels3(MapFind)
        Dim X As Integer = 0
        ReDim Records(0)
        For X = 0 To Maps.Length - 1
            If Maps(X) IsNot Nothing Then
                lvln = 0
                Dim M As String = Maps(X)
                lvln = M.LastIndexOf(IO.Path.DirectorySeparatorChar)
                M = M.Substring(lvln + 1, (Maps(X).length - lvln) - 1)
                ReDim Preserve Records(UBound(Records) + 1)
                Records(UBound(Records)) = M
            End If
        Next

        Return Records
    End Function

    'Mode3 1 - Multiplayer.
    Public Function GetMPFolderLevels3(ByVal Directory As String) As String()
        'Variables
        Dim ReturnVal(0) As String
        Try
            Dim RootDirectory As String = Directory
            Dim FoundFolder As String
            Dim BadLevel As Integer
            For Each FoundFolder In System.IO.Directory.GetDirectories(RootDirectory)
                BadLevel = 0
                Try
                    Extract(FoundFolder & "\level.pak", "levelinfo.xml", CryToolsTemp)
                    Dim fs As System.IO.StreamReader = New System.IO.StreamReader(CryToolsTemp & "\levelinfo.xml")
                    Dim s As String
                    s = fs.ReadToEnd()
                    fs.Close()
                    s = s.ToUpper
                    If s.Contains("NAME=""ASSAULT") Then
                        BadLevel = 0
                    End If
                    If s.Contains("NAME=""FFA") Then
                        BadLevel = 0
                    End If
                    ' The TDM check runs last, so any level naming TDM is listed in mode 3
                    ' whatever else it names. A level naming both FFA and TDM appears in modes
                    ' 2 and 3 but not in mode 1.
                    If s.Contains("NAME=""TDM") Then
                        BadLevel = 1
                    End If
                    If BadLevel = 1 Then
                        ReDim Preserve ReturnVal(UBound(ReturnVal) + 1)
                        ReturnVal(UBound(ReturnVal)) = FoundFolder
                    End If
                Catch ex As Exception
                    BadLevel = 0
                End Try
                BadLevel = 0
            Next
        Catch ex As Exception
        End Try
        Return ReturnVal
    End Function

    'End of editable code.-----------------------------------------------------------------------------------------------

    Public Sub Initialize(ByVal Host As CryTools.Interfaces.IHost) Implements CryTools.Interfaces.CTPlugin.Initialize
        'Set the hosting object.
        Me.objHost = Host
    End Sub

    Dim objHost As CryTools.Interfaces.IHost

    'Load Games included plugin dll picture.
    Public ReadOnly Property GetGameImage() As System.Drawing.Image Implements CryTools.Interfaces.CTPlugin.GetGameImage
        Get
            Return GetMyImage()
        End Get
    End Property

    'Image for the game in being used by Loader Form.
    'Loads the plugin dll Picture resource.
    Public Function GetMyImage() As Image
        Return My.Resources.Game
    End Function

    'Core script Variables dont edit.--------------------------------------------------------------------------------------------

    Dim MyAppPath

    Dim CryToolsini As String

    Dim CryToolsTemp As String

    Public Sub New()
        'Work out app path for reading ini etc.
        MyAppPath = Application.StartupPath
        CryToolsini = MyAppPath & "\App Configs\CryTools.ini"
        ' Extracted files go to a CryToolsTemp folder under the user's temp directory.
        CryToolsTemp = My.Computer.FileSystem.SpecialDirectories.Temp & "\CryToolsTemp"
    End Sub

#Region "Extract function"
    'Extract zip.
    Public Sub Extract(ByVal ZipFileName As String, ByVal FileToExtract As String, ByVal DestFolder As String)
        ' An empty file or folder name returns before the zip is opened, so nothing is read or
        ' written.
        If FileToExtract = "" Then
            Exit Sub
        End If
        If DestFolder = "" Then
            Exit Sub
        End If
        If Not DestFolder.EndsWith("\") Then
            DestFolder = DestFolder + "\"
        End If

        ' A missing or unreadable zip makes File.OpenRead throw to the caller. The level
        ' searches here catch that and skip the level.
        Dim found As Boolean = False

        'Create the ZipInputStream.
        Dim zs As New ZipInputStream(File.OpenRead(ZipFileName))
        Try

        'Lets create an entry.
        Dim theEntry As ZipEntry = zs.GetNextEntry()

        'Serach for file.
        While Not theEntry Is Nothing    'While not at end of file.
            'Does it match?
            If LCase(theEntry.Name) = LCase(FileToExtract) Then
                ' Entry names are compared case-insensitively, and only the first match is
                ' used.
                found = True         'Found file.
                Exit While
            End If
            theEntry = zs.GetNextEntry()         'Get next file.
        End While

        'If file is found.
        If found = True Then

            'If it has a subfolder.
            Dim StrArr As String() = FileToExtract.Split("\")

            'Create folder(s).
            For v As Int32 = 0 To StrArr.Length - 2
                ' For "a\b\c.xml" this creates DestFolder\a\ and then DestFolder\a\b\. The
                ' last part is the file name and gets no folder.
                If Not Directory.Exists(DestFolder & StrArr(v)) Then
                    Dim path As String = DestFolder
                    For f As Int32 = 0 To v
                        path = path + StrArr(f) + "\"
                    Next
                    Directory.CreateDirectory(path)
                End If
            Next

            'Check for existing extracted file.
            If File.Exists(DestFolder & FileToExtract) Then
                Try
                    ' If the earlier copy is locked, the exception goes to the caller and
                    ' nothing is written.
                    File.Delete(DestFolder & FileToExtract)
                Catch ex As Exception
                    Throw ex
                End Try
            End If

            'Setup for extracting.
            Dim streamWriter As FileStream = File.Create(DestFolder & FileToExtract)
            Dim BufferSize As Int32 = 2048
            ' VB sizes arrays by upper bound, so this buffer holds 2049 bytes, and each Read
            ' asks for up to data.Length.
            Dim data(BufferSize) As Byte

            'Start extracting.
            Try
            While (True)
                ' GetNextEntry stopped on the matching entry, so Read returns only that
                ' entry's bytes. It gives 0 at the entry's end, which ends the loop.
                BufferSize = zs.Read(data, 0, data.Length)
                If BufferSize > 0 Then
                    streamWriter.Write(data, 0, BufferSize)
                Else
                    Exit While
                End If
            End While

            Finally
            streamWriter.Close()    'Close extracted file.
            End Try
        ElseIf File.Exists(DestFolder & FileToExtract) Then
            ' When the entry is not found, any older copy in DestFolder is removed, so a caller
            ' never reads another zip's file.
            File.Delete(DestFolder & FileToExtract)
        End If

        ' The zip is closed even when a read above throws.
        Finally
        zs.Close()    'Close the zip.
        End Try
    End Sub
#End Region

    'Searching path variables.------------------------------------------------------------------------------------------------------------------

    'Gets a list of mods.
    Public ReadOnly Property ModsLevels() As System.Array Implements CryTools.Interfaces.CTPlugin.ModsLevels
        Get
            Return GetMods()
        End Get
    End Property

    Public Function GetMods() As System.Array
        Dim TXTfilepath As Object = Application.StartupPath & "\Game Configs\" & Me.IniFileName
        Dim MapFind As String = Nothing
        Dim Records As String()
        Dim lvln As Integer
        Dim Maps As System.Array

        Try
            MapFind = IniFile.GetINIValue(TXTfilepath, "Game Settings", "Mods")
        Catch ex As Exception
            'No failzo code - Doesn't show error box, program just carries on!
        End Try

        If MapFind = Nothing Then
            Return Nothing
        End If

        'Copy array to alow dimension change.
        Maps = FileDirSearch.GetFoldersInDirectory(MapFind)
        Dim X As Integer = 0
        ReDim Records(0)
        For X = 0 To Maps.Length - 1
            If Maps(X) IsNot Nothing Then
                lvln = 0
                Dim M As String = Maps(X)
                lvln = M.LastIndexOf(IO.Path.DirectorySeparatorChar)
                M = M.Substring(lvln + 1, (Maps(X).length - lvln) - 1)
                ReDim Preserve Records(UBound(Records) + 1)
                Records(UBound(Records)) = M
            End If
        Next

        Return Records
    End Function

End Class
