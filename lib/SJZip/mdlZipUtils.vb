Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports SJVars.clsShared

''' <summary>
''' What the zip classes share: entry names (always with forward slashes), writing files into an
''' archive, and reporting failure as False with the error logged.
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

    ''' <summary>
    ''' Writes the file into the archive, in place of an entry of the same name when the archive is
    ''' opened for update.
    ''' </summary>
    Friend Sub AddFile(ByVal Archive As ZipArchive, ByVal Filename As String, ByVal Name As String)
        If Archive.Mode = ZipArchiveMode.Update Then
            Dim Old As ZipArchiveEntry = Archive.GetEntry(Name)
            If Old IsNot Nothing Then Old.Delete()
        End If
        Archive.CreateEntryFromFile(Filename, Name)
    End Sub

    ''' <summary>
    ''' Writes each file that exists into the archive, named by its path below BaseFolder; a missing
    ''' one is logged and left out.
    ''' </summary>
    Friend Sub AddFiles(ByVal Archive As ZipArchive, ByVal Files As IEnumerable, ByVal BaseFolder As String)
        For Each f As String In Files
            If File.Exists(f) Then
                AddFile(Archive, f, EntryName(f, BaseFolder))
            Else
                cLog.AddAction("Not zipped, file missing: " & f, MethodBase.GetCurrentMethod)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opens the zip to add to, creating it when it does not exist yet.
    ''' </summary>
    Friend Function OpenForUpdate(ByVal ZipFilename As String) As ZipArchive
        Return New ZipArchive(New FileStream(ZipFilename, FileMode.OpenOrCreate), ZipArchiveMode.Update)
    End Function

    ''' <summary>
    ''' Runs Work; False, with the error logged for Method, when it throws.
    ''' </summary>
    Friend Function Attempt(ByVal Work As Action, ByVal Method As MethodBase) As Boolean
        Try
            Work()
            Return True
        Catch ex As Exception
            cLog.AddAction(ex, Method)
            Return False
        End Try
    End Function

End Module
