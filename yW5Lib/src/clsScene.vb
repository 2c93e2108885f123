' Keeps a scene's text as RTF plus a derived markup form, with timestamps that record when each
' was last brought up to date so conversions run only when they differ. Setting TextRTF or calling
' SetMarkup updates both forms and flags the RTF for saving, and in V6 mode reading TextRTF first
' rebuilds the RTF from markup when needed. LoadRTFV5 and SaveRTFV5 move the RTF between the
' project's RTF5 folder and memory, creating an empty file for a missing scene and a numbered name
' for a new one. A plain-text form is derived through a RichTextBox and cached against the RTF
' timestamp.
Option Explicit On
Imports SJVars.modCoreSubs
Imports SJVars.clsShared
Imports Lorbeto
Public Class clsScene
    Inherits clsSceneBase

    Private cRTF As New clsRTF(cLog, cSettings)

    ''' <summary>
    ''' The RTF and markup count as in sync when LastChangedRTF equals LastChangedMarkup, and plain
    ''' text is current when LastChangedRTF equals LastConvertedToPlain.
    ''' </summary>
    Private LastChangedRTF As Date
    Private LastChangedMarkup As Date

    Friend mvarRTFNeverUseOutside As String = ""
    Friend mvarMarkupNeverUseOutside As String = ""

    ''' <summary>
    ''' Empties both text forms but leaves the timestamps as they are.
    ''' </summary>
    Public Overrides Sub Clear()
        MyBase.Clear()
        mvarRTFNeverUseOutside = ""
        mvarMarkupNeverUseOutside = ""
    End Sub

    Public Overrides Property TextRTF As String
        Get
            ' In V6 mode the RTF may lag behind a markup change, so it is rebuilt from markup
            ' before being returned.
            If V6 Then ConvertToRTFIfNec()
            Return mvarRTFNeverUseOutside
        End Get
        Set(value As String)
            ' Assigning the text already held does nothing: no conversion, no timestamp change and
            ' no save flag.
            If mvarRTFNeverUseOutside <> value Then
                mvarRTFNeverUseOutside = value
                mvarMarkupNeverUseOutside = cRTF.RTFToMarkup(value)

                LastChangedRTF = Now
                ' Giving both forms the same timestamp marks them as in sync, so ConvertToRTFIfNec
                ' will not overwrite the RTF just set.
                LastChangedMarkup = LastChangedRTF
                UpdateCount = True

                RTFNeedsSaving = True
            End If
        End Set
    End Property

    Friend Overrides Sub ConvertToPlainIfNec()

        ' Plain text is recomputed only when the RTF timestamp has moved since the last
        ' conversion; reading TextRTF here can itself trigger the V6 rebuild first.
        If LastChangedRTF <> LastConvertedToPlain Then
            mvarPlainText = ConvertToPlain(TextRTF)
            ContainsYW2Code = mvarPlainText.Contains("<@@@>")
            LastConvertedToPlain = LastChangedRTF
        End If

    End Sub

    Private Sub ConvertToMarkupIfNec()
        If LastChangedRTF <> LastChangedMarkup Then ForceConvertToMarkup()
    End Sub

    Private Sub ConvertToRTFIfNec()
        If LastChangedRTF <> LastChangedMarkup Then ForceConvertToRTF()
    End Sub

    Friend Overrides Function MarkedUpTextV6Only() As String

        Return mvarMarkupNeverUseOutside

    End Function

    Public Overrides Function LoadRTFV5(ByVal Projectpath As String) As Boolean
        Dim res As Boolean = False
        Dim SceneInfo As String = ""
        Try
            ' With no filename there is nothing to load; the exception is logged below and False
            ' is returned.
            If mvarRTFFile = "" Then
                Throw New Exception("No RTF filename in scene " & Title)
            End If
            Dim ScenePathname As String = IO.Path.Combine(RTFPathV5(ProjectPath), mvarRTFFile)
            Dim succeeded As Boolean

            ' A missing file forces the word count to zero and asks the user; No cancels through
            ' an exception caught below, while Yes creates an empty file so the load can go on.
            If FileExists(ScenePathname) = False Then
                OverrideWordcount(0)
                cLog.AddAction("Scene file " & ScenePathname & " is missing.")
                If MsgBox("Scene file " & ScenePathname & " is missing. Do you want to " &
                  "continue loading the project?" & vbCrLf &
                  "(This is only recommended if you know " &
                  "the scene was blank, or contained nothing " &
                  "really important)", vbCritical + vbYesNo) = vbNo Then
                    MsgBox("Project load cancelled.")
                    Throw New Exception("Scene file " & ScenePathname &
                                        " is missing. Project load cancelled")
                End If
                If WriteTextFile(ScenePathname, "", False) = False Then
                    MsgBox(
                    "Unable to create new, empty scene file " & ScenePathname)
                    Throw New Exception("Unable to create new, empty scene file " &
                                        ScenePathname)
                End If
            End If

            succeeded = LoadTextFile(ScenePathname, SceneInfo, False)
            If succeeded = True Then
                res = True
                LastChangedRTF = Now

                MarkUpdated(FileDate(ScenePathname))
                ContainsYW2Code = SceneInfo.Contains("<@@@>")
                ' The contents go through the TextRTF setter, so markup is derived and
                ' RTFNeedsSaving is set; if the text equals what is already held, the setter
                ' changes nothing.
                Me.TextRTF = SceneInfo

                ' The word count is recomputed only when none is stored.
                If mvarWordCount = 0 Then
                    DoCount()
                End If
            Else
                Throw New Exception("An error occurred while trying to load " & ScenePathname)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
        Return res
    End Function

    Public Overrides Function SaveRTFV5(ByVal ProjectPath As String) As Boolean
        ' A Static local in an instance method is kept per scene, so this guards a scene against
        ' re-entering its own save; it is reset after the first Try, so an exception cannot leave
        ' it set.
        Static WasSaving As Boolean
        Dim res As Boolean = True

        ' V6 scenes skip the RTF file write and report success.
        If mvarV6 Then
            Return True
        End If


        If WasSaving Then
            cLog.AddAction("Already saving", System.Reflection.MethodInfo.GetCurrentMethod)
            Return True
        End If
        WasSaving = True

        Try
            Dim ScenePathname As String
            Dim succeeded As Boolean

            ' A scene without a filename is written even when unchanged, so that it gets a
            ' numbered file.
            If RTFNeedsSaving Or mvarRTFFile = "" Then

                If mvarRTFFile = "" Then
                    mvarRTFFile = GenerateRTFFilename(ProjectPath)
                End If

                ScenePathname = IO.Path.Combine(RTFPathV5(ProjectPath), mvarRTFFile)
                cLog.AddAction("Writing scene " & mvarID & " to " & ScenePathname)
                succeeded = SaveTextFile(ScenePathname, Me.TextRTF, False)

                If succeeded = True Then
                    RTFNeedsSaving = False
                Else
                    cLog.AddAction("Could not save " & ScenePathname)
                    ' A failed write of a scene with no visible text still returns True;
                    ' RTFNeedsSaving is not cleared in either failure case.
                    If ConvertedToPlainText.Trim = "" Then
                        cLog.AddAction("Not a critical problem - the scene has no content")
                    Else
                        res = False
                        RTFNeedsSaving = True
                    End If
                End If
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

        WasSaving = False

        Try
            ' The plain-text file is named from the RTF filename, with RTF_ replaced by Plain_ and
            ' a .txt ending, and placed in the project's Data folder, which is created if missing.
            ' It is written whether or not the RTF save succeeded.
            If cSettings.sGet("CreateTextToo", False) Then
                Dim PlainTextFilename As String
                PlainTextFilename = cFile.FileWithoutExt(mvarRTFFile) & ".txt"
                PlainTextFilename = Replace(PlainTextFilename, "RTF_", "Plain_")
                PlainTextFilename = IO.Path.Combine(IO.Path.Combine(ProjectPath, "Data"), PlainTextFilename)
                MkMissingdir(IO.Path.Combine(ProjectPath, "Data"))
                If WritePlainText(PlainTextFilename,
                                  Me.ConvertedToPlainText) = False Then
                    cLog.AddAction("Could not save plain text to " & PlainTextFilename)
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

        Return res

    End Function

    ''' <summary>
    ''' An empty name means there is nothing to erase and returns True; only an exception returns
    ''' False.
    ''' </summary>
    Public Function EraseSceneFile(ByVal Filename As String) As Boolean
        Dim res As Boolean = True
        Try
            If Filename <> "" Then cFile.EraseFile(Filename)
        Catch ex As Exception
            res = False
        End Try
        Return res
    End Function

    Public Function EraseSceneFileV5() As Boolean
        Dim res As Boolean
        res = EraseSceneFile(RTFFilename)
        Return res
    End Function

    Public Function SaveTextFile(ByVal Filename As String,
                                 ByVal txtRTF As String,
                                 ByVal UseSysEncoding As Boolean) As Boolean
        Return cFile.SaveTextFile(Filename, txtRTF, UseSysEncoding)
    End Function
    Public Function WritePlainText(ByVal Filename As String,
                                   ByVal Content As String) As Boolean
        Return cFile.WriteTextFile(Filename, Content, False)
    End Function
    ''' <summary>
    ''' Like LoadTextFile below, this accepts UseSysEncoding but always passes False on.
    ''' </summary>
    Public Function WriteTextFile(ByVal Filename As String,
                                  ByVal Content As String,
                                  ByVal UseSysEncoding As Boolean) As Boolean
        Return cFile.WriteTextFile(Filename, Content, False)
    End Function
    Public Function LoadTextFile(ByVal Filename As String,
                                 ByRef Content As String,
                                 ByVal UseSysEncoding As Boolean) As Boolean
        Return cFile.LoadTextFile(Filename, Content, False)
    End Function
    Public Sub MkMissingdir(ByVal Folder As String)
        cFile.MkMissingDir(Folder)
    End Sub
    Public Function FileDate(ByVal Filename As String) As Date
        Return cFile.FileDate(Filename)
    End Function
    Public Function FileExists(ByVal Filename As String) As Boolean
        Return cFile.FileExists(Filename)
    End Function
    Public Function FolderExists(Foldername As String) As Boolean
        Return cFile.FolderExists(Foldername)
    End Function
    ''' <summary>
    ''' Picks the next free name of the form RTF_nnnnn.rtf. Existing RTF files are sorted and the
    ''' number after RTF_ in the last one is read with Val, so RTF_00012.rtf gives 12 and the first
    ''' candidate is RTF_00013.rtf; with no files it starts at RTF_00001.rtf. Candidates already on
    ''' disk are skipped by counting up.
    ''' </summary>
    Public Function GenerateRTFFilename(ByVal ProjectPath As String) As String
        Dim res As String
        Dim Candidate As String
        Dim UsedRTFs As New Collection
        Dim RTFEx As Boolean
        Dim RTFPath As String
        res = ""
        Try
            RTFPath = RTFPathV5(ProjectPath)
            cFile.FillFiles(RTFPath, "*.RTF", UsedRTFs)
            Dim clsColl As New clsCollections(cLog)
            clsColl.SortSimpleCollection_DeletesKeys(UsedRTFs)
            Dim candidateNo As Integer
            If UsedRTFs.Count = 0 Then
                candidateNo = 0
            Else
                candidateNo = Val(Replace(UsedRTFs.Item(UsedRTFs.Count), "RTF_", "",
                                          1, -1, CompareMethod.Text))
            End If
            candidateNo += 1
            Do
                RTFEx = False
                Candidate = "RTF_" & Format(candidateNo, "00000") & ".rtf"
                If cFile.FileExists(IO.Path.Combine(RTFPath, Candidate)) Then
                    RTFEx = True
                    candidateNo += 1
                End If
            Loop Until RTFEx = False
            res = Candidate
        Catch ex As Exception
            ' On failure the error is logged and an empty name is returned.
            cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
        Return res
    End Function
    ''' <summary>
    ''' If the string is not valid RTF, setting Rtf throws and the string is taken as plain text
    ''' instead. Mono reads any text as RTF, so text that does not start as RTF is taken as plain
    ''' text at once.
    ''' </summary>
    Public Function ConvertToPlain(ByVal strRTF As String) As String
        ' The RichTextBox serves as the RTF parser, and its Text gives the plain text in both the
        ' RTF and the fallback path.
        Dim cRTB As New System.Windows.Forms.RichTextBox
        Try
            If Not clsRTF.IsRTF(strRTF) Then Throw New ArgumentException("Not RTF")
            cRTB.Rtf = strRTF
        Catch ex As Exception
            cRTB.Text = strRTF
        End Try
        Return cRTB.Text
    End Function
    ''' <summary>
    ''' Conversion errors are swallowed, and the markup and LastChangedMarkup then keep their old
    ''' values, so the forms still count as out of sync.
    ''' </summary>
    Public Sub ForceConvertToMarkup()

        Try

            mvarMarkupNeverUseOutside = cRTF.RTFToMarkup(mvarRTFNeverUseOutside)
            LastChangedMarkup = LastChangedRTF
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets LastChangedRTF to Now and leaves LastChangedMarkup as it was, which also invalidates
    ''' the cached plain text; on a conversion error both the RTF and its timestamp stay unchanged.
    ''' </summary>
    Public Sub ForceConvertToRTF()

        Try
            mvarRTFNeverUseOutside = cRTF.MarkupToRTF(mvarMarkupNeverUseOutside)
            LastChangedRTF = Now
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Markup becomes the source: the RTF is regenerated from it and flagged for saving.
    ''' LastChangedMarkup is not updated, so in V6 mode the next TextRTF read rebuilds the RTF from
    ''' this markup again.
    ''' </summary>
    Public Overrides Sub SetMarkup(strMarkup As String)

        Try
            mvarMarkupNeverUseOutside = strMarkup
            mvarRTFNeverUseOutside = cRTF.MarkupToRTF(mvarMarkupNeverUseOutside)
            LastChangedRTF = Now
            RTFNeedsSaving = True
        Catch ex As Exception

        End Try

    End Sub

End Class
