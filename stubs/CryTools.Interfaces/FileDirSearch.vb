' Stand-in for the launcher's folder search: the full paths of a folder's subfolders from index 1, index 0 left Nothing.
Public Class FileDirSearch
    Public Shared Function GetFoldersInDirectory(ByVal Folder As String) As Array
        Dim Found As String() = New String() {}
        If IO.Directory.Exists(Folder) Then Found = IO.Directory.GetDirectories(Folder)
        Dim Folders(Found.Length) As String
        Found.CopyTo(Folders, 1)
        Return Folders
    End Function
End Class
