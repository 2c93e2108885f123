Imports System.IO
Imports System.IO.Compression
Imports System.Reflection

''' <summary>
''' Extracts the zip named in the constructor.
''' </summary>
Public Class clsUnZip
    Private mvarZipFilename As String

    Public Sub New(ByVal ZipFilename As String)
        mvarZipFilename = ZipFilename
    End Sub

    ''' <summary>
    ''' Extracts every entry into DestFolder, keeping the entries' folders and overwriting files
    ''' that are there already. False on error.
    ''' </summary>
    Public Function UnPackAll(ByVal DestFolder As String) As Boolean
        Return Attempt(
            Sub()
                Using Archive As ZipArchive = ZipFile.OpenRead(mvarZipFilename)
                    For Each Entry As ZipArchiveEntry In Archive.Entries
                        Dim Target As String = Path.Combine(DestFolder, Entry.FullName.Replace("\", "/"))
                        Directory.CreateDirectory(Path.GetDirectoryName(Target))
                        If Entry.Name <> "" Then Entry.ExtractToFile(Target, True)
                    Next
                End Using
            End Sub, MethodBase.GetCurrentMethod)
    End Function

End Class
