' Stand-in for COM's Scripting.FileSystemObject, which this system lacks. CreateObject finds this
' class by its full name beside AiSort.exe; it holds the two members AiSort calls.
Public Class FileSystemObject

    Public Function FileExists(ByVal FileSpec As String) As Boolean
        Return System.IO.File.Exists(FileSpec)
    End Function

    Public Function FolderExists(ByVal FolderSpec As String) As Boolean
        Return System.IO.Directory.Exists(FolderSpec)
    End Function
End Class
