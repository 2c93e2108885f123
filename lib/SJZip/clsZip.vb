Imports System.IO
Imports System.IO.Compression
Imports System.Reflection

''' <summary>
''' Makes zip files: a list of single files (Setup, ZipFilename, AddSingleFile, MakeZipFile), one
''' file added to a zip (AddFileToZip), or a file or folder zipped anew (Zip). Single files are
''' stored under their names alone.
''' </summary>
Public Class clsZip
    Private colFiles As New List(Of String)

    Public Property ZipFilename As String = ""

    Public Sub Setup()
        colFiles.Clear()
        ZipFilename = ""
    End Sub

    Public Sub AddSingleFile(ByVal Filename As String)
        colFiles.Add(Filename)
    End Sub

    ''' <summary>
    ''' Writes ZipFilename anew with the files added. Returns 0 when it was written, 1 on error. A
    ''' listed file that does not exist is logged and left out.
    ''' </summary>
    Public Function MakeZipFile() As Integer
        Dim Written As Boolean = Attempt(
            Sub()
                Using Archive As New ZipArchive(File.Create(ZipFilename), ZipArchiveMode.Create)
                    AddFiles(Archive, colFiles, "")
                End Using
            End Sub, MethodBase.GetCurrentMethod)
        Return If(Written, 0, 1)
    End Function

    ''' <summary>
    ''' Adds the file to the zip, replacing an entry of the same name; the zip is made if missing.
    ''' </summary>
    Public Function AddFileToZip(ByVal ZipFilename As String, ByVal Filename As String) As Boolean
        Return Attempt(
            Sub()
                Using Archive As ZipArchive = OpenForUpdate(ZipFilename)
                    AddFile(Archive, Filename, EntryName(Filename))
                End Using
            End Sub, MethodBase.GetCurrentMethod)
    End Function

    ''' <summary>
    ''' Makes a new zip of one file (stored under its name) or of a folder (every file under it,
    ''' stored with its path below that folder).
    ''' </summary>
    Public Function Zip(ByVal ZipFilename As String, ByVal Source As String) As Boolean
        Return Attempt(
            Sub()
                Using Archive As ZipArchive = ZipFile.Open(ZipFilename, ZipArchiveMode.Create)
                    If Directory.Exists(Source) Then
                        AddFiles(Archive, Directory.GetFiles(Source, "*", SearchOption.AllDirectories), Source)
                    Else
                        AddFile(Archive, Source, EntryName(Source))
                    End If
                End Using
            End Sub, MethodBase.GetCurrentMethod)
    End Function

End Class
