Imports System.IO
Imports System.IO.Compression

''' <summary>
''' What the zip classes share: entry names (always with forward slashes) and writing a file into
''' an archive, in place of an entry of the same name when the archive is opened for update.
''' </summary>
Public Module mdlZipUtils

    ''' <summary>
    ''' The file's path below BaseFolder, or its name alone when it lies elsewhere or BaseFolder is
    ''' empty. Both separators are read, as the program builds paths with either.
    ''' </summary>
    Friend Function EntryName(ByVal Filename As String, Optional ByVal BaseFolder As String = "") As String
        Dim f As String = Filename.Replace("\", "/")
        Dim b As String = BaseFolder.Replace("\", "/").TrimEnd("/"c) & "/"
        If b <> "/" AndAlso f.StartsWith(b, StringComparison.OrdinalIgnoreCase) Then Return f.Substring(b.Length)
        Return f.Substring(f.LastIndexOf("/"c) + 1)
    End Function

    Friend Sub AddFile(ByVal Archive As ZipArchive, ByVal Filename As String, ByVal Name As String)
        If Archive.Mode = ZipArchiveMode.Update Then
            Dim Old As ZipArchiveEntry = Archive.GetEntry(Name)
            If Old IsNot Nothing Then Old.Delete()
        End If
        Archive.CreateEntryFromFile(Filename, Name)
    End Sub

    ''' <summary>
    ''' Opens the zip to add to, creating it when it does not exist yet.
    ''' </summary>
    Friend Function OpenForUpdate(ByVal ZipFilename As String) As ZipArchive
        Return New ZipArchive(New FileStream(ZipFilename, FileMode.OpenOrCreate), ZipArchiveMode.Update)
    End Function

End Module
