' Exposes Crysis Warhead to the CryTools host through the CTPlugin contract: fixed metadata
' strings, an embedded image and level lists. The host passes itself to Initialize and then reads
' the properties. SPLevels and ModsLevels reread CrysisWarhead.ini from the Game Configs folder
' under the application's startup path on every access. Each takes a folder path from the Game
' Settings section and returns the names of that folder's subfolders. Every multiplayer level and
' mode property returns Nothing.
Imports CryTools.Interfaces
Imports CryTools.Interfaces.FileDirSearch

Public Class Plugintool
    Implements CTPlugin
    ''' <summary>
    ''' The host passed to Initialize, kept for the plugin's lifetime.
    ''' </summary>
    Private objHost As IHost
    Public Sub Initialize(ByVal Host As CryTools.Interfaces.IHost) Implements CryTools.Interfaces.CTPlugin.Initialize
        objHost = Host
    End Sub

    Public ReadOnly Property Name() As String Implements CryTools.Interfaces.CTPlugin.Name
        Get
            Return "Crysis Warhead"
        End Get
    End Property

    Public ReadOnly Property DDLType() As String Implements CryTools.Interfaces.CTPlugin.DDLType
        Get
            Return "CrysisWarhead Config"
        End Get
    End Property

    Public ReadOnly Property PlugType() As String Implements CryTools.Interfaces.CTPlugin.PlugType
        Get
            Return "Game"
        End Get
    End Property

    Public ReadOnly Property IniFileName() As String Implements CryTools.Interfaces.CTPlugin.IniFileName
        Get
            ' This name is also the file part of the INI path built by every level-listing method
            ' below, so renaming it changes which configuration they read.
            Return "CrysisWarhead.ini"
        End Get
    End Property

    Public ReadOnly Property AuthorName() As String Implements CryTools.Interfaces.CTPlugin.AuthorName
        Get
            Return "Alex Sample"
        End Get
    End Property

    Public ReadOnly Property PluginVersion() As String Implements CryTools.Interfaces.CTPlugin.PluginVersion
        Get
            Return "v1.4"
        End Get
    End Property

    Public ReadOnly Property PluginDesc() As String Implements CryTools.Interfaces.CTPlugin.PluginDesc
        Get
            ' The three lines are joined with vbNewLine, so they appear stacked as separate lines.
            Return "Crysis Warhead" & vbNewLine & "Publisher: Electronic Arts" & vbNewLine & "Developer: Crytek"
        End Get
    End Property

    Public ReadOnly Property PluginSupportURL() As String Implements CryTools.Interfaces.CTPlugin.PluginSupportURL
        Get
            Return "http://forum.example/game-tools-plugins-f14.html"
        End Get
    End Property

    Public ReadOnly Property SPLevels() As System.Array Implements CryTools.Interfaces.CTPlugin.SPLevels
        Get
            ' Recomputed on each read with no caching, so the folder is rescanned every time.
            Return SinglePlayerMaps()
        End Get
    End Property
    Public ReadOnly Property MPLevels1() As System.Array Implements CryTools.Interfaces.CTPlugin.MPLevels1
        Get
            ' Returns Nothing rather than an array, so a host reading it sees no multiplayer
            ' levels for this slot.
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property MPLevels2() As System.Array Implements CryTools.Interfaces.CTPlugin.MPLevels2
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property MPLevels3() As System.Array Implements CryTools.Interfaces.CTPlugin.MPLevels3
        Get
            Return Nothing
        End Get
    End Property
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
    Public ReadOnly Property MPModes() As System.Array Implements CryTools.Interfaces.CTPlugin.MPModes
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property MapLoadByType() As String Implements CryTools.Interfaces.CTPlugin.MapLoadByType
        Get
            ' Levels are reported as loaded by folder, which matches the lists below being built
            ' from subfolder names.
            Return "Folder"
        End Get
    End Property
    Public ReadOnly Property MapLoadByFileName() As String Implements CryTools.Interfaces.CTPlugin.MapLoadByFileName
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property EditorLoadByType() As String Implements CryTools.Interfaces.CTPlugin.EditorLoadByType
        Get
            ' The editor is reported as loading a file, identified by the extension given in
            ' EditorLoadByFileName.
            Return "File"
        End Get
    End Property
    Public ReadOnly Property EditorLoadByFileName() As String Implements CryTools.Interfaces.CTPlugin.EditorLoadByFileName
        Get
            Return ".cry"
        End Get
    End Property

    ''' <summary>
    ''' Returns the names of the subfolders of the folder stored under SPLevels, leaving out one
    ''' named Multiplayer. The result starts with an empty element at index 0, because the array is
    ''' created with one slot before any name is appended.
    ''' </summary>
    Public Function SinglePlayerMaps() As Array
        Dim filePath As String = Application.StartupPath & "\Game Configs\" & IniFileName
        Dim varSPFolderMaps As String = vbNullString
        Try
            ' Any exception from the INI read is swallowed and the value stays vbNullString, so a
            ' missing file or key is treated like an unset one.
            varSPFolderMaps = IniFile.GetINIValue(filePath, "Game Settings", "SPLevels")
        Catch ex As Exception

        End Try
        ' VB string equality treats Nothing and an empty string alike, so both an empty setting
        ' and an unreadable one return Nothing instead of an array.
        If varSPFolderMaps = vbNullString Then
            Return Nothing
        End If
        Dim folders As Array = GetFoldersInDirectory(varSPFolderMaps)
        Dim i As Integer = 0
        Dim mymaps(0) As String
        For i = 0 To folders.Length - 1

            If folders(i) Is Nothing = False Then

                Dim k As Integer = 0
                Dim mapdir As String = folders(i)
                ' Keeps only the last path component. For C:\Game\Levels\island, k is 14 and the
                ' substring runs from index 15 for 21-14-1 = 6 characters, giving island. With no
                ' separator, k is -1 and the whole string is kept.
                k = mapdir.LastIndexOf(IO.Path.DirectorySeparatorChar)
                mapdir = mapdir.Substring(k + 1, folders(i).length - k - 1)


                ' Only this method filters out Multiplayer; the multiplayer and mods lists keep
                ' every subfolder.
                If mapdir <> "Multiplayer" Then
                    ' Grows the array by one and copies the existing entries on every append. For
                    ' folders island and Multiplayer, the result is {Nothing, island}.
                    ReDim Preserve mymaps(UBound(mymaps) + 1)
                    mymaps(UBound(mymaps)) = mapdir
                End If


            End If
        Next
        Return mymaps
    End Function

    ''' <summary>
    ''' Builds the same listing as SinglePlayerMaps for the MPLevelsMode1 key, without the
    ''' Multiplayer filter. It returns Nothing on an empty setting and otherwise a list with a
    ''' leading empty slot.
    ''' </summary>
    Public Function GetMPLevels1() As Array

        Dim filePath As String = Application.StartupPath & "\Game Configs\" & IniFileName
        Dim varMPFolderMaps1 As String = vbNullString
        Try
            varMPFolderMaps1 = IniFile.GetINIValue(filePath, "Game Settings", "MPLevelsMode1")
        Catch ex As Exception

        End Try
        If varMPFolderMaps1 = vbNullString Then
            Return Nothing
        End If
        Dim folders As Array = GetFoldersInDirectory(varMPFolderMaps1)
        Dim i As Integer = 0
        Dim mymaps(0) As String
        For i = 0 To folders.Length - 1

            If folders(i) Is Nothing = False Then

                Dim k As Integer = 0
                Dim mapdir As String = folders(i)
                k = mapdir.LastIndexOf(IO.Path.DirectorySeparatorChar)
                mapdir = mapdir.Substring(k + 1, folders(i).length - k - 1)


                ReDim Preserve mymaps(UBound(mymaps) + 1)
                mymaps(UBound(mymaps)) = mapdir

            End If
        Next
        Return mymaps
    End Function

    ''' <summary>
    ''' Identical to GetMPLevels1 but reads the MPLevelsMode2 key.
    ''' </summary>
    Public Function GetMPLevels2() As Array

        Dim filePath As String = Application.StartupPath & "\Game Configs\" & IniFileName
        Dim varMPFolderMaps2 As String = vbNullString
        Try
            varMPFolderMaps2 = IniFile.GetINIValue(filePath, "Game Settings", "MPLevelsMode2")
        Catch ex As Exception

        End Try
        If varMPFolderMaps2 = vbNullString Then
            Return Nothing
        End If
        Dim folders As Array = GetFoldersInDirectory(varMPFolderMaps2)
        Dim i As Integer = 0
        Dim mymaps(0) As String
        For i = 0 To folders.Length - 1

            If folders(i) Is Nothing = False Then

                Dim k As Integer = 0
                Dim mapdir As String = folders(i)
                k = mapdir.LastIndexOf(IO.Path.DirectorySeparatorChar)
                mapdir = mapdir.Substring(k + 1, folders(i).length - k - 1)


                ReDim Preserve mymaps(UBound(mymaps) + 1)
                mymaps(UBound(mymaps)) = mapdir

            End If
        Next
        Return mymaps
    End Function

    ''' <summary>
    ''' Modes 3 to 6 have no configured key and always return Nothing.
    ''' </summary>
    Public Function GetMPLevels3() As Array
        Return Nothing
    End Function
    Public Function GetMPLevels4() As Array
        Return Nothing
    End Function
    Public Function GetMPLevels5() As Array
        Return Nothing
    End Function
    Public Function GetMPLevels6() As Array
        Return Nothing
    End Function
    Public ReadOnly Property GetGameImage() As Image Implements CryTools.Interfaces.CTPlugin.GetGameImage
        Get
            Return GetMyImage()
        End Get
    End Property
    ''' <summary>
    ''' The image is the embedded Game resource from the project's My.Resources.
    ''' </summary>
    Public Function GetMyImage() As Image
        Return My.Resources.Game
    End Function
    Public ReadOnly Property ModsLevels() As Array Implements CryTools.Interfaces.CTPlugin.ModsLevels
        Get
            Return GetMods()
        End Get
    End Property
    ''' <summary>
    ''' Lists the subfolders of the folder under the Mods key, using the same steps as GetMPLevels1.
    ''' Each mod appears by folder name after an empty first element.
    ''' </summary>
    Public Function GetMods() As Array

        Dim filePath As String = Application.StartupPath & "\Game Configs\" & IniFileName
        Dim varModsFolderMaps As String = vbNullString
        Try
            varModsFolderMaps = IniFile.GetINIValue(filePath, "Game Settings", "Mods")
        Catch ex As Exception

        End Try
        If varModsFolderMaps = vbNullString Then
            Return Nothing
        End If
        Dim folders As Array = GetFoldersInDirectory(varModsFolderMaps)
        Dim i As Integer = 0
        Dim mymaps(0) As String
        For i = 0 To folders.Length - 1

            If folders(i) Is Nothing = False Then

                Dim k As Integer = 0
                Dim mapdir As String = folders(i)
                k = mapdir.LastIndexOf(IO.Path.DirectorySeparatorChar)
                mapdir = mapdir.Substring(k + 1, folders(i).length - k - 1)


                ReDim Preserve mymaps(UBound(mymaps) + 1)
                mymaps(UBound(mymaps)) = mapdir

            End If
        Next
        Return mymaps

    End Function

End Class
