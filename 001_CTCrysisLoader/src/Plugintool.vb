' Gives the host a game plugin through CTPlugin: fixed descriptive strings, a two-entry mode list,
' an embedded image, and lists of level and mod folder names. Each list property calls a function
' that reads one folder path from the "Game Settings" section of an ini file in the "Game Configs"
' folder beside the application. That function then takes the subfolders found there and returns
' their last path segments. The four scanning functions share no state and rebuild the path and
' rescan the disk on every property read. Initialize only keeps the host reference in objHost.
Imports CryTools.Interfaces

Public Class Plugintool : Implements CTPlugin

#Region "Host Data"
    ''' <summary>
    ''' Host reference handed in through Initialize; it stays Nothing until that call.
    ''' </summary>
    Dim objHost As IHost

    Public Sub Initialize(ByVal Host As IHost) _
    Implements CTPlugin.Initialize
        objHost = Host
    End Sub

#End Region

#Region "Plugin Settings"

    Public ReadOnly Property Name() As String Implements CTPlugin.Name
        Get
            Return "Crysis"
        End Get
    End Property

    Public ReadOnly Property DDLType() As String Implements CTPlugin.DDLType
        Get
            Return "Crysis Config"
        End Get
    End Property

    Public ReadOnly Property PlugType() As String Implements CTPlugin.PlugType
        Get
            Return "Game"
        End Get
    End Property

    ''' <summary>
    ''' SinglePlayerMaps, GetMPLevels1, GetMPLevels2 and GetMods read this file from the Game
    ''' Configs folder, so renaming it changes where they all look.
    ''' </summary>
    Public ReadOnly Property IniFileName() As String Implements CTPlugin.IniFileName
        Get
            Return "Crysis.ini"
        End Get
    End Property

    Public ReadOnly Property AuthorName() As String Implements CTPlugin.AuthorName
        Get
            Return "Tormevex"
        End Get
    End Property

    Public ReadOnly Property PluginVersion() As String Implements CTPlugin.PluginVersion
        Get
            Return "v1.4"
        End Get
    End Property

    Public ReadOnly Property PluginDesc() As String Implements CTPlugin.PluginDesc
        Get
            ' Three lines joined with ControlChars.NewLine, so the host receives one multi-line
            ' string.
            Return "Crysis" & ControlChars.NewLine & "Publisher: Electronic Arts" & ControlChars.NewLine & "Developer: Crytek"
        End Get
    End Property

    Public ReadOnly Property PluginSupportURL() As String Implements CTPlugin.PluginSupportURL
        Get
            Return "http://www.crymod.com"
        End Get
    End Property

    ''' <summary>
    ''' Each read rescans the disk through SinglePlayerMaps, and the result is Nothing when no
    ''' folder is configured.
    ''' </summary>
    Public ReadOnly Property SPLevels() As System.Array Implements CTPlugin.SPLevels
        Get
            Return SinglePlayerMaps()


        End Get
    End Property

    Public ReadOnly Property MPLevels1() As System.Array Implements CTPlugin.MPLevels1
        Get
            Return GetMPLevels1()

        End Get
    End Property

    Public ReadOnly Property MPLevels2() As System.Array Implements CTPlugin.MPLevels2
        Get
            Return GetMPLevels2()

        End Get
    End Property

    ''' <summary>
    ''' Slots three to six return Nothing, so at most two multiplayer level lists are offered.
    ''' </summary>
    Public ReadOnly Property MPLevels3() As System.Array Implements CTPlugin.MPLevels3
        Get
            Return Nothing

        End Get
    End Property

    Public ReadOnly Property MPLevels4() As System.Array Implements CTPlugin.MPLevels4
        Get
            Return Nothing

        End Get
    End Property

    Public ReadOnly Property MPLevels5() As System.Array Implements CTPlugin.MPLevels5
        Get
            Return Nothing

        End Get
    End Property

    Public ReadOnly Property MPLevels6() As System.Array Implements CTPlugin.MPLevels6
        Get
            Return Nothing

        End Get
    End Property


    Public ReadOnly Property MPModes() As System.Array Implements CTPlugin.MPModes
        Get
            ' Mode(1) sets the upper bound to 1, which gives two entries; a fresh array is built
            ' on every read.
            Dim Mode(1) As String
            Mode(0) = "Instant Action"
            Mode(1) = "Power Struggle"
            Return Mode
        End Get
    End Property

    Public ReadOnly Property MapLoadByType() As String Implements CTPlugin.MapLoadByType
        Get
            Return "Folder"
        End Get
    End Property

    Public ReadOnly Property MapLoadByFileName() As String Implements CTPlugin.MapLoadByFileName
        Get
            ' Returns Nothing, leaving no file name to go with the Folder load type above.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property EditorLoadByType() As String Implements CTPlugin.EditorLoadByType
        Get
            Return "File"
        End Get
    End Property

    'If Editor is loaded by File then Give possible files here
    Public ReadOnly Property EditorLoadByFileName() As String Implements CTPlugin.EditorLoadByFileName
        Get
            Return ".cry"
        End Get
    End Property


    '===================================================================================================
    'This Will Get All Levels in Your Single Player Folder
    '===================================================================================================
    Public Function SinglePlayerMaps() As System.Array


        Dim IntCountDir As Integer
        Dim FolderList As System.Array
        Dim MySvrPath As Object = Application.StartupPath
        ' The Object-typed parts still join into a string such as "<startup path>\Game
        ' Configs\Crysis.ini".
        Dim SavePath As Object = MySvrPath & "\Game Configs\" & IniFileName
        Dim CrysisFolder As String = Nothing


        ' Any exception from reading the ini is swallowed, which leaves CrysisFolder as Nothing so
        ' the early return below is taken.
        Try
            CrysisFolder = IniFile.GetINIValue(SavePath, "Game Settings", "SPLevels")
        Catch ex As Exception

        End Try

        ' In Visual Basic, = Nothing on a string is also true for an empty string, so a missing or
        ' blank SPLevels value returns Nothing instead of scanning.
        If CrysisFolder = Nothing Then
            Return Nothing
        End If

        ' The entries come back as full paths, and the loop keeps only the last segment of each.
        FolderList = FileDirSearch.GetFoldersInDirectory(CrysisFolder)
        IntCountDir = 0
        ' The result always begins with an empty slot: the array starts as one Nothing element and
        ' each kept name is appended after it. Folders island and Multiplayer yield {Nothing,
        ' "island"}, and an empty directory yields {Nothing}, not Nothing.
        Dim SPLevels(0) As String

        For IntCountDir = 0 To FolderList.Length - 1
            Dim icount As Integer
            Dim myfiles As String
            If Not FolderList(IntCountDir) Is Nothing Then

                icount = 0
                ' With C:\Game\Levels\island, LastIndexOf finds index 14, so Substring(15, 21 - 14
                ' - 1) keeps "island"; with no separator, icount is -1 and the whole string is
                ' kept.
                myfiles = FolderList(IntCountDir)

                'Going Until It Finds The Last "\"
                icount = myfiles.LastIndexOf(IO.Path.DirectorySeparatorChar)

                'This Will Split The Folder Name Off The Path
                myfiles = myfiles.Substring(icount + 1, FolderList(IntCountDir).length - icount - 1)

                'Don't Load 'Multiplayer' As A Level So Put A Condition On It
                If Not myfiles = "Multiplayer" Then
                    ' ReDim Preserve copies the array into one that is a slot larger, then the new
                    ' last slot found by UBound receives the name.
                    ReDim Preserve SPLevels(UBound(SPLevels) + 1)
                    SPLevels(UBound(SPLevels)) = myfiles

                End If
            End If
        Next

        Return SPLevels
    End Function
    '===================================================================================================
    'This Will Get All Levels in Your Multiplayer Mode 1 Folder
    '===================================================================================================
    Public Function GetMPLevels1() As System.Array


        Dim IntCountDir As Integer
        Dim FolderList As System.Array
        Dim MySvrPath As Object = Application.StartupPath
        Dim SavePath As Object = MySvrPath & "\Game Configs\" & IniFileName
        Dim CrysisFolder As String = Nothing


        Try
            ' Same scan as SinglePlayerMaps but from the MPLevelsMode1 key and with no folder name
            ' excluded, so a Multiplayer folder here is listed.
            CrysisFolder = IniFile.GetINIValue(SavePath, "Game Settings", "MPLevelsMode1")
        Catch ex As Exception

        End Try

        If CrysisFolder = Nothing Then
            Return Nothing
        End If

        FolderList = FileDirSearch.GetFoldersInDirectory(CrysisFolder)
        IntCountDir = 0
        ' Same leading Nothing slot as in SinglePlayerMaps, so N folders give a length of N + 1.
        Dim MPLevels(0) As String

        For IntCountDir = 0 To FolderList.Length - 1
            Dim icount As Integer
            Dim myfiles As String
            If Not FolderList(IntCountDir) Is Nothing Then

                icount = 0
                myfiles = FolderList(IntCountDir)

                'Going Until It Finds The Last "\"
                icount = myfiles.LastIndexOf(IO.Path.DirectorySeparatorChar)

                'This Will Split The Folder Name Off The Path
                myfiles = myfiles.Substring(icount + 1, FolderList(IntCountDir).length - icount - 1)

                ReDim Preserve MPLevels(UBound(MPLevels) + 1)
                MPLevels(UBound(MPLevels)) = myfiles

            End If
        Next

        Return MPLevels
    End Function
    '===================================================================================================
    'This Will Get All Levels in Your Multiplayer Mode 2 Folder
    '===================================================================================================
    Public Function GetMPLevels2() As System.Array


        Dim IntCountDir As Integer
        Dim FolderList As System.Array
        Dim MySvrPath As Object = Application.StartupPath
        Dim SavePath As Object = MySvrPath & "\Game Configs\" & IniFileName
        Dim CrysisFolder As String = Nothing


        Try
            ' Reads MPLevelsMode2 and otherwise matches GetMPLevels1, including the leading
            ' Nothing entry and no name filtering.
            CrysisFolder = IniFile.GetINIValue(SavePath, "Game Settings", "MPLevelsMode2")
        Catch ex As Exception

        End Try

        If CrysisFolder = Nothing Then
            Return Nothing
        End If

        FolderList = FileDirSearch.GetFoldersInDirectory(CrysisFolder)
        IntCountDir = 0
        Dim MPLevels(0) As String

        For IntCountDir = 0 To FolderList.Length - 1
            Dim icount As Integer
            Dim myfiles As String
            If Not FolderList(IntCountDir) Is Nothing Then

                icount = 0
                myfiles = FolderList(IntCountDir)

                'Going Until It Finds The Last "\"
                icount = myfiles.LastIndexOf(IO.Path.DirectorySeparatorChar)

                'This Will Split The Folder Name Off The Path
                myfiles = myfiles.Substring(icount + 1, FolderList(IntCountDir).length - icount - 1)

                ReDim Preserve MPLevels(UBound(MPLevels) + 1)
                MPLevels(UBound(MPLevels)) = myfiles

            End If
        Next

        Return MPLevels
    End Function


    Public Function GetMPLevels3() As System.Array
        ' Returns Nothing without any ini lookup; the same holds for GetMPLevels4 to GetMPLevels6.
        Return Nothing
    End Function


    Public Function GetMPLevels4() As System.Array
        Return Nothing
    End Function

    Public Function GetMPLevels5() As System.Array
        Return Nothing
    End Function

    Public Function GetMPLevels6() As System.Array
        Return Nothing
    End Function


    ''' <summary>
    ''' Game Image
    ''' </summary>
    Public ReadOnly Property GetGameImage() As System.Drawing.Image Implements CTPlugin.GetGameImage
        Get
            ' Delegates to GetMyImage, which returns the Game image from the project's embedded
            ' resources.
            Return GetMyImage()
        End Get
    End Property


    Public Function GetMyImage() As System.Drawing.Image

        Return My.Resources.Game

    End Function


    Public ReadOnly Property ModsLevels() As System.Array Implements CTPlugin.ModsLevels
        Get
            ' Rescans the configured mods folder on every read.
            Return GetMods()
        End Get
    End Property

    Public Function GetMods() As System.Array

        Dim IntCountDir As Integer
        Dim FolderList As System.Array
        Dim MySvrPath As Object = Application.StartupPath
        Dim SavePath As Object = MySvrPath & "\Game Configs\" & IniFileName
        Dim CrysisFolder As String = Nothing


        Try
            ' Mods key in Game Settings; a missing, blank or unreadable value makes the method
            ' return Nothing, as in the level functions.
            CrysisFolder = IniFile.GetINIValue(SavePath, "Game Settings", "Mods")
        Catch ex As Exception

        End Try

        If CrysisFolder = Nothing Then
            Return Nothing
        End If

        FolderList = FileDirSearch.GetFoldersInDirectory(CrysisFolder)
        IntCountDir = 0
        ' Starts with one Nothing entry, so N mod folders give an array of length N + 1 with the
        ' names from index 1.
        Dim Mods(0) As String

        For IntCountDir = 0 To FolderList.Length - 1
            Dim icount As Integer
            Dim myfiles As String
            If Not FolderList(IntCountDir) Is Nothing Then

                icount = 0
                myfiles = FolderList(IntCountDir)

                'Going Until It Finds The Last "\"
                icount = myfiles.LastIndexOf(IO.Path.DirectorySeparatorChar)

                'This Will Split The Folder Name Off The Path
                myfiles = myfiles.Substring(icount + 1, FolderList(IntCountDir).length - icount - 1)

                ReDim Preserve Mods(UBound(Mods) + 1)
                ' Unlike SinglePlayerMaps, no folder name is skipped here.
                Mods(UBound(Mods)) = myfiles

            End If
        Next

        Return Mods
    End Function
#End Region

End Class
