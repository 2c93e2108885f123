Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports SJVars.clsShared

''' <summary>
''' Adds files to a zip, or replaces the entries that they already have there.
''' </summary>
Public Class clsUpdate

    ''' <summary>
    ''' Each file is stored with its path below BaseFolder (its name alone when it lies elsewhere). A
    ''' file that does not exist is logged and left out. False when the zip could not be written.
    ''' </summary>
    Public Function AddOrUpdateMultipleFiles(ByVal ZipFilename As String, ByVal BaseFolder As String, ByVal Files As Collection) As Boolean
        Try
            Using Archive As ZipArchive = OpenForUpdate(ZipFilename)
                For Each f As String In Files
                    If File.Exists(f) Then
                        AddFile(Archive, f, EntryName(f, BaseFolder))
                    Else
                        cLog.AddAction("Not zipped, file missing: " & f, MethodBase.GetCurrentMethod)
                    End If
                Next
            End Using
            Return True
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

End Class
