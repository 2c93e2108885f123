' Wraps scene-file storage: most methods hand straight through to the shared file helper in
' clsShared.cFile, while GenerateRTFFilename picks the next unused numbered RTF name in the
' project's RTF folder. clsSceneRTF turns RTF text into plain text or marked-up text, and falls
' back to plain text when RTF parsing or markup conversion fails. Erase and naming failures are
' reported as False or an empty string rather than raised.
Imports SJVars
Imports System.Windows.Forms

Public Class clsSceneIO

    Public Function EraseSceneFile(Filename As String) As Boolean
        ' Starts as success, so an empty filename skips the erase and still returns True.
        EraseSceneFile = True
        Try
            If Not Filename = "" Then
                clsShared.cFile.EraseFile(Filename)
            End If
        Catch ex As Exception
            EraseSceneFile = False
        End Try
    End Function

    Public Function SaveTextFile(Filename As String, txtRTF As String, _
                                 UseSysEncoding As Boolean) As Boolean

        SaveTextFile = clsShared.cFile.SaveTextFile(Filename, txtRTF, UseSysEncoding)

    End Function

    Public Function WritePlainText(Filename As String, Content As String) As Boolean

        ' Always passes False for system encoding, unlike WriteTextFile, which lets the caller
        ' choose.
        WritePlainText = clsShared.cFile.WriteTextFile(Filename, Content, False)

    End Function

    Public Function WriteTextFile(Filename As String, Content As String, _
                                  UseSysEncoding As Boolean) As Boolean

        WriteTextFile = clsShared.cFile.WriteTextFile(Filename, Content, UseSysEncoding)

    End Function

    Public Function LoadTextFile(Filename As String, ByRef Content As String, _
                                 UseSysEncoding As Boolean) As Boolean
        LoadTextFile = clsShared.cFile.LoadTextFile(Filename, Content, UseSysEncoding)
    End Function

    Public Sub MkMissingdir(Folder As String)
        clsShared.cFile.MkMissingDir(Folder)
    End Sub

    Public Function FileDate(Filename As String) As Date

        FileDate = clsShared.cFile.FileDate(Filename)

    End Function

    Public Function FileExists(Filename As String) As Boolean

        FileExists = clsShared.cFile.FileExists(Filename)

    End Function

    Public Function FolderExists(Foldername As String) As Boolean

        FolderExists = clsShared.cFile.FolderExists(Foldername)

    End Function

    Public Function GenerateRTFFilename(ProjectPath As String) As String
        Dim bolExists As Boolean
        Dim strPath As String
        Dim scols As New Collection

        GenerateRTFFilename = ""

        Try
            strPath = RTFPathV5(ProjectPath)
            clsShared.cFile.FillFiles(strPath, "*.RTF", scols)
            ' The seed below is read from the last entry after this call, so the result depends on
            ' the order this call leaves the names in.
            Call New Lorbeto.clsCollections(clsShared.cLog).SortSimpleCollection_DeletesKeys(scols)

            Dim intseed As Integer
            If scols.Count = 0 Then
                intseed = 0
            Else
                ' Drops "RTF_" in any letter case and lets Val read the leading digits, so an
                ' entry of RTF_00042.rtf gives 42 and the first candidate becomes 43.
                intseed = CInt(Val(Replace(CStr(scols(scols.Count)), "RTF_", "", 1, -1, CompareMethod.Text)))
            End If
            intseed += 1

            Dim RTFfile As String
            ' Probes upward until a name is free, so a seed that hits an existing file still ends
            ' on an unused name. Format pads to five digits but does not cap larger numbers.
            Do
                bolExists = False
                RTFfile = "RTF_" & Format(intseed, "00000") & ".rtf"
                If clsShared.cFile.FileExists(System.IO.Path.Combine(strPath, RTFfile)) Then
                    bolExists = True
                    intseed += 1
                End If
            Loop While bolExists = True
            GenerateRTFFilename = RTFfile

        Catch Ex As Exception
            ' Logs the error and leaves the result as an empty string.
            clsShared.cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

End Class

Public Class clsSceneRTF

    Public Function ConvertToPlain(strRTF As String) As String
        Dim Rich1 As New RichTextBox

        Try
            ' Setting Rtf throws on text that is not valid RTF, so the catch loads the input as
            ' plain text instead.
            Rich1.Rtf = strRTF
        Catch
            Rich1.Text = strRTF
        End Try

        ConvertToPlain = Rich1.Text
        ' The control is disposed only after its text has been read.
        Rich1.Dispose()

    End Function

    Public Function MarkedUpText(txtRTF As String) As String
        Dim cRTF As Lorbeto.clsRTF

        MarkedUpText = ""
        cRTF = New Lorbeto.clsRTF(clsShared.cLog, clsShared.cSettings)
        Try
            MarkedUpText = cRTF.RTFToMarkup(txtRTF)
        Catch Ex As Exception
            clsShared.cLog.AddAction(Ex, System.Reflection.MethodBase.GetCurrentMethod)
            ' When markup conversion fails, the caller still gets the readable text, without
            ' markup.
            MarkedUpText = ConvertToPlain(txtRTF)
        End Try

    End Function

End Class
