' Shared helpers for editing and export. The RTF helpers normalise paragraph codes and count
' words. They also expand [Name] placeholders in scene text inside a hidden RichTextBox, so the
' surrounding formatting survives, and MatchCond decides which export-only values apply. Other
' helpers test once whether speech can be created and cache the answer. Others copy a chosen image
' into the project's images folder, show it scaled to a tab page, and read list-view selections.
Imports System.IO
Imports System.Reflection
Imports yW5Lib
Imports Lorbeto
Imports SJVars.clsShared

Module modSubs

#Region "Settings"

#Region "Speech"

    ''' <summary>
    ''' Cached result of SpeechAvailable, meaningful only once AlreadyTested is True.
    ''' </summary>
    Private mvarSpeechAvailable As Boolean = False
    Private AlreadyTested As Boolean = False
    Private mvarKeyClickLoaded As Boolean = False

    'Abstract check
    Function SpeechAvailable() As Boolean
        ' Creating a speech object is the test itself. AlreadyTested is set before the attempt, so
        ' a failure is cached too and the object is built at most once per run.
        Try
            If AlreadyTested Then
                Return mvarSpeechAvailable
            Else
                AlreadyTested = True
                Try
                    Dim NewTester As New SJSpeech.clsTalker
                    SpeechAvailable = True
                Catch ex As Exception
                    SpeechAvailable = False
                End Try
                mvarSpeechAvailable = SpeechAvailable
            End If
        Catch ex As Exception
            ' An outer failure caches False, so later calls do not retry.
            AlreadyTested = True
            mvarSpeechAvailable = False
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Function

#End Region

#End Region

#Region "Project"

#Region "Chapters"
#End Region

#Region "Import Work-in-progress"

#End Region

#End Region

#Region "General functions"

    ''' <summary>
    ''' Rewrites paragraph codes in place: first-line indents become \fi80, \pard gains \qj, left
    ''' indents become \li0 and space-after becomes \sa20. Each pattern needs a trailing backslash
    ''' and digits only. So "\fi720\li360\" becomes "\fi80\li0\", while "\fi-360 " or "\pard " is
    ''' left alone.
    ''' </summary>
    Public Sub ReformatRTFPara(ByRef RTFText As String)
        ' this Regex replacement is to handle incorrect indents being loaded from RTF files
        Dim regex As New System.Text.RegularExpressions.Regex("\\fi[0-9]+\\")

        If RTFText.Contains("\fi") Then
            RTFText = regex.Replace(RTFText, "\fi80\")
        End If
        If RTFText.Contains("\pard\") Then
            regex = New System.Text.RegularExpressions.Regex("\\pard\\")
            RTFText = regex.Replace(RTFText, "\pard\qj\")
        End If
        If RTFText.Contains("\li") Then
            regex = New System.Text.RegularExpressions.Regex("\\li[0-9]+\\")
            RTFText = regex.Replace(RTFText, "\li0\")
        End If
        If RTFText.Contains("\sa") Then
            regex = New System.Text.RegularExpressions.Regex("\\sa[0-9]+\\")
            RTFText = regex.Replace(RTFText, "\sa20\")
        End If
    End Sub


    ''' <summary>
    ''' Looks up the bare file name in the project's images folder and loads it into Picture1. It
    ''' then sizes Image2 to the page width less 10 and hands the image over, leaving Picture1
    ''' empty. Any error is logged and execution resumes at the next statement.
    ''' </summary>
    Public Sub DisplayImage(ByRef cProject As clsProject, ByVal Filename As String, ByRef Picture1 As PictureBox, ByRef Image2 As PictureBox, ByRef TabPage5 As System.Windows.Forms.TabPage)
        On Error GoTo L0

        ' The old image is detached before disposal. An empty name or a missing file leaves Image2
        ' blank.
        Dim OldImage As Image = Image2.Image
        Image2.Image = Nothing
        If OldImage IsNot Nothing Then OldImage.Dispose()

        If cFile.FileOnly(Filename) = "" Then Exit Sub

        Filename = Path.Combine(cProject.ImagesFolder, cFile.FileOnly(Filename))
        If Not cFile.FileExists(Filename) Then Exit Sub

        Picture1.Image = Image.FromFile(Filename)


        Dim AspectRatio As Single
        ' The ratio comes from Picture1's dimensions. At 0.75 on a page 410 wide, Image2 is 400 by
        ' 300. If the page is only 250 tall, the height is capped at 234 and the width becomes
        ' 312.
        AspectRatio = Picture1.Height / Picture1.Width

        Image2.Top = 8
        Image2.Left = 5
        Image2.Width = TabPage5.Width - 10
        Image2.Height = Image2.Width * AspectRatio
        If Image2.Height > TabPage5.Height - 16 Then
            Image2.Height = TabPage5.Height - 16
            Image2.Width = Image2.Height / AspectRatio
        End If

        Image2.Image = Picture1.Image
        Picture1.Image = Nothing

        Exit Sub
L0:
        cLog.AddAction(Err, MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    ''' <summary>
    ''' Starts in the remembered folder, or My Documents if that folder is gone. It copies the pick
    ''' into the images folder and returns only its file name, or "" if nothing was chosen. The
    ''' pick's folder is stored for next time.
    ''' </summary>
    Public Function SelectAndCopyImage(ByRef cProject As clsProject) As String

        SelectAndCopyImage = ""

        Dim SourceImagePath As String
        Dim DestImagePath As String
        Dim Filename As String


        SourceImagePath = cSettings.sGet("SourceImageFolder", My.Computer.FileSystem.SpecialDirectories.MyDocuments)
        If Not cFile.FolderExists(SourceImagePath) Then SourceImagePath = My.Computer.FileSystem.SpecialDirectories.MyDocuments

        Filename = cFileSel.GetFile(SourceImagePath, "*.jpg;*.gif;*.bmp;*.png")

        If Not Filename = "" Then
            DestImagePath = Path.Combine(cProject.ImagesFolder, cFile.FileOnly(Filename))
            cFile.CopyFile(Filename, DestImagePath)
            SelectAndCopyImage = cFile.FileOnly(DestImagePath)

            cSettings.sSet("SourceImageFolder", cFile.PathOnly(Filename))
        End If

    End Function

    ''' <summary>
    ''' Content that isn't valid RTF is counted as plain text. Other failures are logged and return
    ''' 0.
    ''' </summary>
    Public Function RTFWordcount(ByVal RTFContent As String) As Integer
        Try
            Dim fRTF As New System.Windows.Forms.RichTextBox
            Try
                fRTF.Rtf = RTFContent
            Catch ex As Exception
                fRTF.Text = RTFContent
            End Try
            RTFWordcount = cText.Wordcount(fRTF.Text, True)
            fRTF.Dispose()
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

    End Function


#Region "Listview and tag fix"

    ''' <summary>
    ''' Joins the Tags of selected items with ':' and drops the trailing separator. Tags 4 and 9
    ''' give "4:9", and no selection gives "".
    ''' </summary>
    Public Function CreateTagList(ByRef aList As System.Windows.Forms.ListView) As String

        CreateTagList = ""

        Dim ListItemNum As Integer
        Dim TagList As String = ""
        Try
            For ListItemNum = 0 To aList.Items.Count - 1
                If aList.Items(ListItemNum).Selected Then
                    TagList = TagList & aList.Items(ListItemNum).Tag & ":"
                End If
            Next
            If Len(TagList) > 0 Then
                TagList = Left(TagList, Len(TagList) - 1)
            End If
            CreateTagList = TagList
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

    End Function

    ''' <summary>
    ''' Accepts either a menu item, reached through its owning strip, or the strip itself. Any other
    ''' sender gives Nothing.
    ''' </summary>
    Public Function WhichListClicked(ByVal sender As Object) As ListView
        On Error GoTo L0

        If TypeOf sender Is ToolStripMenuItem Then
            Dim sndr As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            Dim mnu As ContextMenuStrip = CType(sndr.Owner, ContextMenuStrip)
            Return CType(mnu.SourceControl, ListView)
        ElseIf TypeOf sender Is ContextMenuStrip Then
            Dim mnu As ContextMenuStrip = CType(sender, ContextMenuStrip)
            Return CType(mnu.SourceControl, ListView)
        Else
            Return Nothing
        End If

        Exit Function
L0:
        cLog.AddAction(Err, MethodInfo.GetCurrentMethod)
        Resume Next
    End Function

#End Region

    ''' <summary>
    ''' Text without '[' is returned unchanged at once, skipping the RichTextBox work.
    ''' </summary>
    Public Function RTFWithParsedVars(ByVal cProject As clsProject, ByVal Scene As clsScene, ByVal FinalExportType As modVariables.eFinalExportType) As String
        Dim Retval As String = Scene.TextRTF
        Dim cRTF As New clsRTF(cLog, cSettings)

        If Not Retval.Contains("[") Then
            RTFWithParsedVars = Retval
            Exit Function
        End If

        Dim RTFHold As New System.Windows.Forms.RichTextBox
        Try
            RTFHold.Rtf = Retval
        Catch ex As Exception
            RTFHold.Text = Retval
        End Try

        Dim idx As Integer 'Position of current var in document
        Dim FontHold As Drawing.Font
        Dim AlignHold As Windows.Forms.HorizontalAlignment

        ' A scene starting with [include=...] is replaced whole by the file's contents before
        ' variables are expanded. A missing file keeps the scene text and shows a message.
        If RTFHold.Text.Trim.ToLower.StartsWith("[include=") Then
            Dim includefile As String = RTFHold.Text
            Dim includefiletext As String = ""
            Dim includebefore As String = ""
            Dim includeafter As String = ""
            Dim isselectiveinclude As Boolean = False

            ' For "[include=a.htm, between=(<b>, </b>)]" this gives "a.htm, between=(<b>, </b>)".
            ' The split and trims below then give the file "a.htm", start tag "<b>" and end tag
            ' "</b>".
            includefile = Mid(includefile, InStr(includefile, "=") + 1)
            includefile = Left(includefile, InStr(includefile, "]") - 1)
            ' Comma-separated parts are expected: file name, "between=(" plus start tag, then end
            ' tag. Any other number of parts is refused, so the tags cannot contain commas.
            If includefile.Contains("between=") Then
                Dim includefilearray() As String = Split(includefile, ",")
                If includefilearray.Length <> 3 Then
                    MsgBox("Please don't include extra commas when using the 'between=' keyword")
                    RTFWithParsedVars = Retval
                    Exit Function
                End If
                includefile = includefilearray(0)
                includebefore = includefilearray(1)
                includeafter = includefilearray(2)
                includebefore = Replace(includebefore, "between=(", "").Trim
                includeafter = includeafter.Trim
                If includeafter.EndsWith(")") Then includeafter = includeafter.Substring(0, includeafter.Length - 1).Trim
                isselectiveinclude = True
            End If
            If cFile.LoadTextFile(includefile, includefiletext, False) = True Then
                If isselectiveinclude = True Then

                    Dim oXmlHelper As New BelroZa.XMLClasses.clsXml
                    includefiletext = oXmlHelper.ExtractBetweenTags(includefiletext, includebefore, includeafter)

                    If cFile.ExtOnly(includefile) = "html" Or cFile.ExtOnly(includefile) = "htm" Then
                        includefiletext = "<html>" + vbNewLine + includefiletext
                    End If

                End If
                Retval = includefiletext
                Try
                    RTFHold.Rtf = Retval
                Catch ex As Exception
                    RTFHold.Text = Retval
                End Try
                RTFHold.DetectUrls = True
            Else
                MsgBox("Include file " + includefile + " not found. Please fix!")
            End If
        End If

        Dim VarContent As String = ""

        'Convert var names to values with inline if
        Dim collList As New Collection
        ' Globals are queued first, so if a global and a project variable share a title, the
        ' global value replaces every occurrence and the project one finds none.
        For Each cVar As clsVar In cVarsGlobal
            collList.Add(cVar)
        Next
        For Each cVar As clsVar In cProject.cVars
            collList.Add(cVar)
        Next
        For Each cVar As clsVar In collList
            If Not (cVar.Title.ToLower.StartsWith("epub_") Or cVar.Title.ToLower.StartsWith("mobi_")) Then
                Dim SearchStart As Integer = 0
                ' After each replacement the caret sits at the end of the inserted value. The
                ' search resumes there, so a value containing its own placeholder is not expanded
                ' again.
                Do
                    idx = RTFHold.Find("[" & cVar.Title & "]", SearchStart, RichTextBoxFinds.None)
                    If idx >= 0 Then
                        If cVar.Tags = "1" Then
                            '  Handle inline if
                            VarContent = MatchCond(FinalExportType, cVar)
                        Else
                            VarContent = cVar.DescText
                        End If
                        RTFHold.Select(idx, Len("[" & cVar.Title & "]"))
                        ' The placeholder's font and alignment are reapplied at the caret
                        ' afterwards. A failure setting the font is ignored.
                        FontHold = RTFHold.SelectionFont
                        AlignHold = RTFHold.SelectionAlignment
                        ' Unless the title contains "rtf", the value is reduced to plain text. A
                        ' value still containing \rtf goes in as RTF, an empty one just deletes
                        ' the placeholder.
                        If Not cVar.Title.ToLower.Contains("rtf") Then
                            VarContent = cRTF.RtfToTxt(VarContent)
                        End If
                        If VarContent.Length = 0 Then
                            RTFHold.SelectedText = ""
                        ElseIf VarContent.ToLower.Contains("\rtf") Then
                            RTFHold.SelectedRtf = VarContent
                        Else
                            RTFHold.SelectedText = VarContent
                        End If
                        SearchStart = RTFHold.SelectionStart


                        RTFHold.SelectionAlignment = AlignHold
                        Try
                            RTFHold.SelectionFont = FontHold
                        Catch ex As Exception
                        End Try
                    End If
                Loop Until idx < 0
            End If
        Next

        ' [SceneTitle] is replaced in the raw RTF string, with the title passed through
        ' clsRTF.RTFText.
        Retval = RTFHold.Rtf

        'Now parse out current SceneName
        Retval = Replace(Retval, "[SceneTitle]", clsRTF.RTFText(Scene.Title))

        RTFWithParsedVars = Retval

    End Function

    ''' <summary>
    ''' Html, LaTeX, ebook and Rtf exports return the value only when AKA names that export, else
    ''' "". Other types, such as Text, always get it. AKA "Only when exporting to Html" on an Rtf
    ''' export yields "".
    ''' </summary>
    Private Function MatchCond(ByVal FinalExportType As modVariables.eFinalExportType, ByVal cVar As yW5Lib.clsVar)

        If FinalExportType = modVariables.eFinalExportType.Html Then
            If cVar.AKA = "Only when exporting to Html" Then
                Return cVar.DescText
            Else
                Return ""
            End If
        ElseIf FinalExportType = modVariables.eFinalExportType.Latex Then
            If cVar.AKA = "Only when exporting to LaTeX" Then
                Return cVar.DescText
            Else
                Return ""
            End If
        ElseIf FinalExportType = modVariables.eFinalExportType.Ebook Then
            If cVar.AKA = "Only when exporting to ebook" Then
                Return cVar.DescText
            Else
                Return ""
            End If
        ElseIf FinalExportType = modVariables.eFinalExportType.Rtf Then
            If cVar.AKA = "Only when exporting to Rtf" Then
                Return cVar.DescText
            Else
                Return ""
            End If
        End If
        Return cVar.DescText
    End Function

#End Region

End Module
