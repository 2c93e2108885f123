Imports System.IO
Imports System.IO.Compression

''' <summary>
''' Lists the entries of a zip.
''' </summary>
Public Class clsList

    ''' <summary>
    ''' The entries' paths in the zip, in their order there; empty when the zip does not exist.
    ''' </summary>
    Public Function ListFilesInZip(ByVal ZipFilename As String) As Collection
        Dim Names As New Collection
        If Not File.Exists(ZipFilename) Then Return Names
        Using Archive As ZipArchive = ZipFile.OpenRead(ZipFilename)
            For Each Entry As ZipArchiveEntry In Archive.Entries
                Names.Add(Entry.FullName)
            Next
        End Using
        Return Names
    End Function

End Class
