Imports System.IO
Imports System.IO.Compression

''' <summary>
''' Reads one entry of a zip as text.
''' </summary>
Public Class clsUnzipToString

    ''' <summary>
    ''' The text of the entry whose path, or name alone, is EntryName (case ignored); "" when the
    ''' zip holds no such entry.
    ''' </summary>
    Public Function UnzipToString(ByVal ZipFilename As String, ByVal EntryName As String) As String
        Using Archive As ZipArchive = ZipFile.OpenRead(ZipFilename)
            For Each Entry As ZipArchiveEntry In Archive.Entries
                If String.Equals(Entry.FullName, EntryName, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(Entry.Name, EntryName, StringComparison.OrdinalIgnoreCase) Then
                    Using Reader As New StreamReader(Entry.Open())
                        Return Reader.ReadToEnd()
                    End Using
                End If
            Next
        End Using
        Return ""
    End Function

End Class
