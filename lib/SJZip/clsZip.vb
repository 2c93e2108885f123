Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports SJVars.clsShared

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
        Try
            Using Archive As ZipArchive = ZipFile.Open(ZipFilename, ZipArchiveMode.Create)
                For Each f As String In colFiles
                    If File.Exists(f) Then
                        AddFile(Archive, f, EntryName(f))
                    Else
                        cLog.AddAction("Not zipped, file missing: " & f, MethodBase.GetCurrentMethod)
                    End If
                Next
            End Using
            Return 0
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Adds the file to the zip, replacing an entry of the same name; the zip is made if missing.
    ''' </summary>
    Public Function AddFileToZip(ByVal ZipFilename As String, ByVal Filename As String) As Boolean
        Try
            Using Archive As ZipArchive = OpenForUpdate(ZipFilename)
                AddFile(Archive, Filename, EntryName(Filename))
            End Using
            Return True
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Makes a new zip of one file (stored under its name) or of a folder (every file under it,
    ''' stored with its path below that folder).
    ''' </summary>
    Public Function Zip(ByVal ZipFilename As String, ByVal Source As String) As Boolean
        Try
            Using Archive As ZipArchive = ZipFile.Open(ZipFilename, ZipArchiveMode.Create)
                If Directory.Exists(Source) Then
                    For Each f As String In Directory.GetFiles(Source, "*", SearchOption.AllDirectories)
                        AddFile(Archive, f, EntryName(f, Source))
                    Next
                Else
                    AddFile(Archive, Source, EntryName(Source))
                End If
            End Using
            Return True
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

End Class
