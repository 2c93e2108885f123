Imports System.IO.Compression
Imports System.Reflection

''' <summary>
''' Adds files to a zip, or replaces the entries that they already have there.
''' </summary>
Public Class clsUpdate

    ''' <summary>
    ''' Each file is stored with its path below BaseFolder (its name alone when it lies elsewhere). A
    ''' file that does not exist is logged and left out. False when the zip could not be written.
    ''' </summary>
    Public Function AddOrUpdateMultipleFiles(ByVal ZipFilename As String, ByVal BaseFolder As String, ByVal Files As Collection) As Boolean
        Return Attempt(
            Sub()
                Using Archive As ZipArchive = OpenForUpdate(ZipFilename)
                    AddFiles(Archive, Files, BaseFolder)
                End Using
            End Sub, MethodBase.GetCurrentMethod)
    End Function

End Class
