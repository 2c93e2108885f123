Imports yW5Lib
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports System.Reflection
Imports Lorbeto
Imports SJVars.clsShared

''' <summary>
''' One column per scene in chapter order, and one row per viewpoint character, with row 1 for
''' scenes without a viewpoint. Positions are 1-based throughout, matching Collection indexes.
''' </summary>
Friend Class frmStoryBoard

#Region "Fields"

    '// Events
    Public Event ClosedForm()
    ''' <summary>
    ''' WhichTab is always 0 from this form.
    ''' </summary>
    Public Event EditScene(ByVal ScID As Integer, ByVal WhichTab As Integer)

    '// position of the first visible cell
    Private LeftCol As Integer = 1
    Private TopRow As Integer = 1
    Private ColsVisible As Integer
    Private RowsVisible As Integer

    ''' <summary>
    ''' Starts True so that ClientSizeChanged, which fires while InitializeComponent sizes the form,
    ''' cannot refresh before cProject is assigned. RefreshStoryboard sets it while running, so
    ''' refreshes requested during a refresh, or while another method holds it, are dropped rather
    ''' than nested.
    ''' </summary>
    Private SuppressChange As Boolean = True

    '// card font and display size
    Private CardFont As Font
    Private CardWidth As Integer = 150
    Private CardHeight As Integer = 120
    Private Const ColGap As Integer = 14
    Private Const RowGap As Integer = 10

    Private Const LeftMargin As Integer = 80
    Private Const TopMargin As Integer = 30
    Private Const VPRowHeight As Integer = 10

    '// derived values
    Private RowHeight As Integer = CardHeight + VPRowHeight
    ''' <summary>
    ''' Computed once from the initial card size; SetCardSize must keep these in step.
    ''' </summary>
    Private ColWidth As Integer = CardWidth + ColGap

    '// collections of characters stored against rows
    Private colRows As New Collection
    '// collections of characters stored against column
    Private colVPIDs As New Collection
    '// collections of scene IDs stored against column
    Private colSceneIDs As New Collection

    '// collections of colours stored against row
    Private colColours As New Collection

    '// variables for printing storyboard
    Private PrinterTopRow As Integer
    Private PrinterLeftCol As Integer
    Private PrinterColsVisible As Integer
    Private PrinterRowsVisible As Integer
    Private PrinterHeight As Integer
    Private PrinterWidth As Integer

    '// brushes / pens
    Private ShadowBrush As New SolidBrush(Color.FromArgb(48, 0, 0, 0))

    '// the project
    Private cProject As clsProject

    '// drag handling
    Private RectCard As New Rectangle(0, 0, CardWidth, CardHeight)
    ''' <summary>
    ''' Shared by chapter frames and card borders; each use overwrites its position and size.
    ''' </summary>
    Private RectFrame As New Rectangle(0, 0, CardWidth, CardHeight)

    Private CardSize As eSizes = eSizes.Medium

    Private ShowWhat As eShowWhat

    Private MouseCol As Integer
    Private MouseRow As Integer

    Private DraggingCard As Boolean
    Private DraggingID As Integer

    Private CardXOffset As Integer = 0
    Private CardYOffset As Integer = 0
#End Region

#Region "Constructor"

    Public Sub New(ByRef ProjectClass As clsProject)
        MyBase.New()
        Me.InitializeComponent()

        '// avoid triggering too many refreshes
        SuppressChange = True

        '// assign reference to the project
        cProject = ProjectClass

        '// Resume automatic screen refresh
        SuppressChange = False

        '// set event hooks
        Try

            AddHandler cProject.AddedNewScene, AddressOf cProject_AddedNewScene
            ' Adding and removing a character both rebuild the board through the same handler.
            AddHandler cProject.AddedNewChar, AddressOf cProject_UpdatedChar
            AddHandler cProject.AddedNewChapter, AddressOf cProject_AddedNewChapter
            AddHandler cProject.RemovedChar, AddressOf cProject_UpdatedChar
            AddHandler cProject.SavedScene, AddressOf cProject_SavedScene
            AddHandler cProject.SavedChar, AddressOf cProject_SavedChar
            AddHandler cProject.SavedChapter, AddressOf cProject_SavedChapter

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

#End Region

#Region "Main Code - not event driven"

    ''' <summary>
    ''' Order matters here. The collections must be rebuilt before drawing, and ColsVisible and
    ''' RowsVisible must be set before SetupScrollbars, which derives LargeChange from them.
    ''' </summary>
    Private Sub Setup()
        '// font...
        SetupFont()

        '//  Set up row and columns colours
        SetupColours()

        '// Populate ViewpointID collection with IDs to get row order
        FillVPIDs()

        '// Populate scene ID collection in column order
        FillSceneIDs()

        '// Figure out how many rows and columns fits on a page
        Try

            ' CInt rounds, so a column more than half visible counts. Normal cards in the 700 x
            ' 371 picture box give (700 - 80) / 164 = 3.78, so 4 columns, and (371 - 30) / 130 =
            ' 2.62, so 3 rows. Printing uses \ instead and keeps only whole cards.
            ColsVisible = CInt((picStoryBoard.Width - LeftMargin) / ColWidth)
            RowsVisible = CInt((picStoryBoard.Height - TopMargin) / RowHeight)

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

        '// Set up scrollbars for right number of rows and columns
        SetupScrollbars()
    End Sub

    Private Sub DrawStoryboardOnScreen()
        ' The Bitmap constructor rejects a zero width or height, which the anchored picture box
        ' can reach while the form is minimized.
        If WindowState = FormWindowState.Minimized Then Return
        Try
            Dim procDibBmp As New Bitmap(picStoryBoard.ClientSize.Width, picStoryBoard.ClientSize.Height)
            Dim procDibGfx As Graphics = Graphics.FromImage(procDibBmp)

            '//  Set a couple of draw properties
            procDibGfx.CompositingQuality = CompositingQuality.GammaCorrected
            procDibGfx.TextRenderingHint = TextRenderingHint.SingleBitPerPixelGridFit

            '//  If something has gone wrong with the scrollbar then force other parameters to the beginning
            If TopRow > colRows.Count Then TopRow = 1
            If LeftCol > colSceneIDs.Count Then LeftCol = 1

            DrawStoryboard(procDibBmp, procDibGfx, RowsVisible, ColsVisible, TopRow, LeftCol)
            picStoryBoard.Image = procDibBmp
            procDibGfx.Dispose()
            cDelay.DoEvents()

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Draws RowsVisible rows from TopRow and ColsVisible scene columns from LeftCol into G. Used
    ''' for the screen and for each printed page. Start positions are 1-based indexes into colRows
    ''' and colSceneIDs.
    ''' </summary>
    Private Sub DrawStoryboard(ByRef B As Bitmap, ByRef G As Graphics, ByVal RowsVisible As Integer, ByVal ColsVisible As Integer, ByVal TopRow As Integer, ByVal LeftCol As Integer)
        Dim ChIndex As Integer
        Dim Chap As clsChapter
        Dim Scene As clsScene
        Dim RowVis As Integer
        Dim ColVis As Integer
        Dim ColIndex As Integer, RowIndex As Integer
        Dim bshRowColour As SolidBrush
        Dim Col As Color

        Dim VPID As Integer
        Dim VPName As String
        Dim iX As Single, iY As Single

        Dim WantedChapterHeight As Integer, WantedChapterWidth As Integer
        Dim CurrentChID As Integer

        Dim CurrentChapterTitle As String

        '// rectangle for drawing row background block
        Dim rectRowRect As New Rectangle(0, 0, B.Width, VPRowHeight)

        Dim pen As Pen

        Try

            '//  For each row, draw the viewpoint name in the correct colour in the left hand margin
            For RowVis = 1 To RowsVisible
                RowIndex = RowVis + TopRow - 1
                If RowIndex > colRows.Count Then Exit For
                ' Row N uses colour N, so row 1 ("NONE") always gets the first palette colour.
                ' SetupColours keeps at least one more entry than there are characters.
                Col = CType(colColours(RowIndex), Color)
                bshRowColour = New SolidBrush(Col)

                rectRowRect.X = LeftMargin             '// location of heading 
                ' Medium example for RowVis 1: 130 - 65 + 30 = 95, a 10-pixel bar across the
                ' middle of the first card row, whose cards span y 40 to 160. Cards painted later
                ' cover it, so it shows between cards.
                rectRowRect.Y = CInt((RowVis * RowHeight) - (RowHeight / 2) + TopMargin)
                G.FillRectangle(bshRowColour, rectRowRect)

                VPID = CInt(colVPIDs(RowIndex))

                If VPID = 0 Then
                    VPName = "NONE"
                Else
                    VPName = cProject.CharByID(VPID).Title
                End If

                iX = 2F                                                     '// location of characters ID 
                iY = CInt(((RowVis * RowHeight) - (RowHeight / 2D)) + TopMargin - (CardFont.Height / 2D))
                G.DrawString(VPName, CardFont, bshRowColour, iX, iY)
            Next

            '// dashed pen for the lines between chapters
            pen = New Pen(SystemColors.WindowText)
            pen.DashStyle = Drawing2D.DashStyle.Dash

            '// For each column (scene) draw the card
            For ColVis = 1 To ColsVisible
                ColIndex = LeftCol + ColVis - 1

                If colSceneIDs.Count >= ColIndex Then
                    Scene = cProject.SceneByID(CInt(colSceneIDs(ColIndex)))

                    ' CurrentChID starts at 0, so the first drawn column always opens a chapter
                    ' header and divider when its chapter ID is non-zero. This happens even if
                    ' that chapter started left of LeftCol.
                    If Scene.BelongsToChID <> CurrentChID Then

                        ChIndex += 1
                        CurrentChID = Scene.BelongsToChID
                        Chap = cProject.ChapterByID(CurrentChID)

                        '// If this is the first scene in a chapter, draw a rectangle containing the chapter title above the card
                        CurrentChapterTitle = Chap.Title

                        ' Chapter titles sit in the top margin, so they are drawn only when the
                        ' board is scrolled to the first row. The divider then starts under the
                        ' title frame, using WantedChapterHeight.
                        If TopRow = 1 Then
                            WantedChapterWidth = CInt(G.MeasureString(CurrentChapterTitle, CardFont).Width + 4F)
                            WantedChapterHeight = CInt(G.MeasureString(CurrentChapterTitle, CardFont).Height + 4F)


                            ' The title is centred on (ColVis - 1) * ColWidth + LeftMargin, 7
                            ' pixels left of the chapter divider, which runs midway through the
                            ' 14-pixel ColGap.
                            iX = ((ColVis - 1) * ColWidth) + LeftMargin - (WantedChapterWidth / 2D)
                            RectFrame.X = CInt(iX)
                            RectFrame.Y = 2
                            RectFrame.Width = WantedChapterWidth
                            RectFrame.Height = WantedChapterHeight

                            If Chap.Type = ChapterTypes.ChapterNotes Then
                                G.DrawRectangle(Pens.LightBlue, RectFrame)
                            ElseIf Chap.Unused Then
                                G.DrawRectangle(Pens.LightGray, RectFrame)
                            Else
                                G.DrawRectangle(Pens.Black, RectFrame)
                            End If

                            G.DrawString(CurrentChapterTitle, CardFont, SystemBrushes.WindowText, iX + 4F, 4F)

                        End If

                        '// Draw connecting dotted lines
                        iX = ((ColVis - 1) * ColWidth) + ColGap + LeftMargin - 7D 'line connecting previous card

                        'line distance less than 7d results in visible gap between dotted lines

                        If TopRow = 1 Then
                            '// dotted line connecting previous card starting below ch title rectangle:
                            G.DrawLine(pen, iX, WantedChapterHeight + 2, iX, B.Height)
                        Else
                            '// dotted line connecting previous card starting just below 'storyline' point:
                            G.DrawLine(pen, iX, 0, iX, B.Height)
                        End If
                    End If

                    ' A string argument is a key lookup in colRows, while the integer lookups in
                    ' this method are by position. Scenes without a viewpoint are drawn on the
                    ' first visible row, whatever TopRow is.
                    If Scene.ViewPointID > 0 Then
                        '// use character viewpoint row
                        RowVis = CInt(colRows(CStr(Scene.ViewPointID))) - TopRow + 1
                    Else
                        '// no character viewpoint - use storyline / placeholder values
                        RowVis = 1
                    End If

                    '// actual position according to row and column after top and left row
                    iX = ((ColVis - 1) * ColWidth) + ColGap + LeftMargin        '// card position
                    ' Medium example: ColVis 1 and RowVis 1 put the card at (94, 40). Each further
                    ' column adds ColWidth 164 and each row adds RowHeight 130.
                    iY = ((RowVis - 1) * RowHeight) + VPRowHeight + TopMargin

                    DrawCard(G, CInt(iX), CInt(iY), Scene)

                End If
            Next

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' The shadow is drawn first, 4 pixels right and down, so the card covers all but its edge.
    ''' Text goes into a separate bitmap 2 pixels smaller than the card, placed at X + 1, Y + 1, so
    ''' wrapped titles are clipped inside the border.
    ''' </summary>
    Private Sub DrawCard(ByRef G As Graphics, ByVal X As Integer, ByVal Y As Integer, ByVal Scene As clsScene)
        '// Draw a scene card in the provided graphics context at X and Y

        Try
            '// Shadow first
            RectCard.X = X + 4
            RectCard.Y = Y + 4
            RectCard.Width = Me.CardWidth
            RectCard.Height = Me.CardHeight
            G.FillRectangle(ShadowBrush, RectCard)

            '//  Then border/background
            RectCard.X = X
            RectCard.Y = Y
            RectCard.Width = Me.CardWidth
            RectCard.Height = Me.CardHeight
            G.FillRectangle(Brushes.LightYellow, RectCard)

            RectFrame.X = X
            RectFrame.Y = Y
            RectFrame.Width = Me.CardWidth
            RectFrame.Height = Me.CardHeight


            If Scene.Unused Then
                G.DrawRectangle(Pens.LightGray, RectFrame)
            Else
                G.DrawRectangle(Pens.Black, RectFrame)
            End If

            Dim iResultX, iResultY As Integer

            iResultX = 2
            iResultY = 2
            Dim ViewpointID As Integer = Scene.ViewPointID

            Dim SText As String = Scene.Title
            Dim LineHeight As Integer
            ' These locals hide the fields and hold the inner text area, 148 x 118 for normal
            ' cards.
            Dim CardHeight As Integer = Me.CardHeight - 2
            Dim CardWidth As Integer = Me.CardWidth - 2

            Dim procDibBmp As New Bitmap(CardWidth, CardHeight)
            Dim procDibGfx As Graphics = Graphics.FromImage(procDibBmp)

            '//  Set a couple of draw properties
            procDibGfx.TextRenderingHint = TextRenderingHint.SingleBitPerPixelGridFit

            LineHeight = CInt(procDibGfx.MeasureString(SText, CardFont).Height)
            Dim LineCount As Integer = CInt(CardHeight / CardFont.Height)

            '// now draw text and preserve trailing spaces
            Dim RectF As New RectangleF(CSng(iResultX), CSng(iResultY), CardWidth, CardHeight)
            ' LineLimit leaves out a last line that would only partly fit, instead of drawing it
            ' cut off.
            Dim sf As New StringFormat(StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.LineLimit)

            Dim CharsFit As Integer
            Dim iLinesFilled As Integer
            procDibGfx.MeasureString(SText, CardFont, New SizeF(CardWidth, CardHeight), sf, CharsFit, iLinesFilled)

            If Scene.Unused Then
                procDibGfx.DrawString(SText, CardFont, Brushes.LightGray, RectF, sf)
            Else
                procDibGfx.DrawString(SText, CardFont, Brushes.Black, RectF, sf)
            End If

            G.DrawImage(procDibBmp, X + 1, Y + 1)
            procDibGfx.Dispose()

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

#End Region

#Region "Form event handling, inc. new form load, form closing, form activation, form resize"

    Private Sub frmNewSB_ClientSizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ClientSizeChanged
        If SuppressChange = False Then RefreshStoryboard()
    End Sub

    ''' <summary>
    ''' Handlers are removed whatever the close reason, so the project stops calling into the closed
    ''' form.
    ''' </summary>
    Private Sub frmNewSB_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '// Don't raise the form closed event if we are closing this form because the project closed
        If e.CloseReason = CloseReason.UserClosing Then
            '// tell shared the form is closing
            RaiseEvent ClosedForm()
        End If
        '// remove event handlers
        Try
            RemoveHandler cProject.AddedNewScene, AddressOf cProject_AddedNewScene
            RemoveHandler cProject.AddedNewChar, AddressOf cProject_UpdatedChar
            RemoveHandler cProject.AddedNewChapter, AddressOf cProject_AddedNewChapter
            RemoveHandler cProject.RemovedChar, AddressOf cProject_UpdatedChar
            RemoveHandler cProject.SavedScene, AddressOf cProject_SavedScene
            RemoveHandler cProject.SavedChar, AddressOf cProject_SavedChar
            RemoveHandler cProject.SavedChapter, AddressOf cProject_SavedChapter

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub frmNewSB_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The "StoryBoard5" key must match the one read in Load.
        cSettings.StoreWindowSettings("StoryBoard5", Me)
    End Sub

    Private Sub frmNewSB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '// read form settings
        cSettings.ReadWindowSettings("StoryBoard5", Me, True)

        '// get the card size
        SetCardSize(CType(CInt(cSettings.sGet("CardSize", eSizes.Medium)), eSizes))

        '// start at top left of storyboard
        TopRow = 1
        LeftCol = 1

        '// Storyboard
        '//----------
        RefreshStoryboard()

    End Sub

    ''' <summary>
    ''' colRows maps a character ID, as a string key, to its row number. colVPIDs maps a row number
    ''' back to the character ID. Both are 1-based and filled in row order, so a position in
    ''' colVPIDs equals the row number. Row 1 is always viewpoint 0 ("NONE") and is added without a
    ''' key, so it can only be reached by position. A repeated character ID makes Add fail on the
    ''' duplicate key, and the remaining characters get no row.
    ''' </summary>
    Private Sub FillVPIDs()
        '// Create sorted collection of ViewpointIDs  e.g. sorted by ID
        '---------------------------------------------------------------
        Dim lngLineCounter As Integer
        Dim [Char] As clsCharacter
        Dim bEnter As Boolean

        Try

            '//  The first list is only for the line colours
            colRows.Clear()
            colVPIDs.Clear()

            '// always add the first vp none
            lngLineCounter = 0
            lngLineCounter += 1
            colRows.Add(0)
            colVPIDs.Add(0)

            For Each [Char] In cProject.Chars
                bEnter = False
                Select Case ShowWhat
                    Case eShowWhat.ShowAllChar
                        bEnter = True
                    Case eShowWhat.ShowVPOnly
                        If cProject.IsViewpointSomewhere([Char].ID) Then
                            bEnter = True
                        End If
                End Select
                If bEnter Then
                    lngLineCounter += 1
                    colRows.Add(lngLineCounter, CStr([Char].ID))
                    colVPIDs.Add([Char].ID, CStr(lngLineCounter))
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' One column per scene, keyed by scene ID. A scene ID listed twice makes Add fail on the
    ''' duplicate key, and the scenes after it are left out.
    ''' </summary>
    Private Sub FillSceneIDs()
        '// Create sorted collection of scene IDs  e.g. sort by chapter, then scene position in chapter
        '------------------------------------------------------------------------------------------------
        Dim SceneIndex As Integer
        Dim ID As Integer

        colSceneIDs.Clear()

        Try
            For Each CurrentChapter As clsChapter In cProject.Chapters
                '  And loop for each scene in the current chapter
                '================================================
                For SceneIndex = 1 To CurrentChapter.SceneCount
                    '  Get the SceneID for the scene at this position in the current chapter
                    '=====================================================================
                    ID = CurrentChapter.SceneIDByIndex(SceneIndex)

                    '  Add the scene ID to our list of visible scene IDs
                    '==================================================
                    colSceneIDs.Add(ID, CStr(ID))
                Next
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds every collection and redraws. Does nothing while SuppressChange is set.
    ''' </summary>
    Public Sub RefreshStoryboard()
        '// The main routine to completely redraw the screen
        If Not SuppressChange Then
            Try
                SuppressChange = True

                '// row, column layout
                Setup()

                '// Redraw
                DrawStoryboardOnScreen()
                SuppressChange = False

            Catch ex As Exception
                cLog.AddAction(ex, MethodBase.GetCurrentMethod())
            End Try
        End If
    End Sub

    Private Sub SetupScrollbars()
        '// Set scroll bars for right number of rows and columns
        '//  you know it's left and top but min is 1 and max is the number of columns and rows
        '-------------------------------------------------------
        Dim Last As Integer

        '//  Don't bother redrawing if we are minimized
        If WindowState = FormWindowState.Minimized Then Return

        Try

            VScrollBar1.Minimum = 1
            HScrollBar1.Minimum = 1

            Last = colRows.Count
            If Last < 0 Then Last = 0

            VScrollBar1.Maximum = Last
            If Last = 0 Then
                '//  We sit on this boundary so the scroll bar shows appropriately.
                VScrollBar1.SmallChange = 0
                VScrollBar1.LargeChange = 0
            Else
                ' A RowsVisible of 0 would make LargeChange -1, which the scroll bar rejects with
                ' an exception. The catch then skips the horizontal bar and the enabling below.
                VScrollBar1.SmallChange = 1

                '//  We want large change to be one short of a full page so there is always a row to match up the columns
                VScrollBar1.LargeChange = RowsVisible - 1
            End If


            ' Maximum is the count itself and LargeChange is one less than the visible count. The
            ' largest Value a user can reach is Count - LargeChange + 1, so for 20 scenes and 4
            ' visible columns that is LeftCol 18.
            Last = colSceneIDs.Count
            If Last < 0 Then Last = 0
            HScrollBar1.Maximum = Last

            If Last = 0 Then
                '//  Likewise keep the scroll bar visually correct
                HScrollBar1.SmallChange = 0
                HScrollBar1.LargeChange = 0
            Else
                HScrollBar1.SmallChange = 1

                '//  We want large change to be one short of a full page so there is always a column to match up the rows
                HScrollBar1.LargeChange = ColsVisible - 1
            End If

            '//  And turn the scroll bars on or off as needed
            If colRows.Count < RowsVisible Then
                VScrollBar1.Enabled = False
            Else
                VScrollBar1.Enabled = True
            End If

            If colSceneIDs.Count < ColsVisible Then
                HScrollBar1.Enabled = False
            Else
                HScrollBar1.Enabled = True
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Appends the 11-colour palette in whole blocks until the list is longer than the character
    ''' count. That leaves a colour for every character row plus the "NONE" row, and row N gets
    ''' entry ((N - 1) Mod 11) + 1. With 12 characters, two blocks give 22 entries. With no
    ''' characters one block still gives the "NONE" row its colour.
    ''' </summary>
    Private Sub SetupColours()
        '// Ensure there is enough colours available for all characters
        '--------------------------------------------------------------------
        Dim I As Integer

        colColours.Clear()

        Try


            For I = 0 To cProject.CharCount

                colColours.Add(Lorbeto.cColours.BlueInk)
                colColours.Add(Lorbeto.cColours.DarkRedInk)
                colColours.Add(Lorbeto.cColours.PurpleInk)
                colColours.Add(Lorbeto.cColours.DarkGreenInk)
                colColours.Add(Lorbeto.cColours.OrangeInk)
                colColours.Add(Lorbeto.cColours.PinkInk)
                colColours.Add(Lorbeto.cColours.GreenInk)
                colColours.Add(Lorbeto.cColours.BrownInk)
                colColours.Add(Lorbeto.cColours.YellowInk)
                colColours.Add(Lorbeto.cColours.LightBlueInk)
                colColours.Add(Lorbeto.cColours.RedInk)
                If colColours.Count > cProject.CharCount Then
                    Exit For
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
#End Region

#Region "Main code - event driven"

    ''' <summary>
    ''' Scrolling only moves the view over the existing collections; nothing is rebuilt.
    ''' </summary>
    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        LeftCol = e.NewValue
        DrawStoryboardOnScreen()
    End Sub

    Private Sub VScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        TopRow = e.NewValue
        DrawStoryboardOnScreen()
    End Sub

    Private Sub picSB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picStoryBoard.Click

    End Sub

    Private Sub picSB_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picStoryBoard.DoubleClick
        Try

            Dim SceneIndex As Integer = LeftCol + MouseCol - 1
            If SceneIndex > 0 And SceneIndex <= colSceneIDs.Count Then
                RaiseEvent EditScene(CInt(colSceneIDs(SceneIndex)), 0)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub picSB_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStoryBoard.MouseClick

    End Sub

    ''' <summary>
    ''' A drag starts only with the left button over a scene. The card is drawn into a bitmap 4
    ''' pixels larger than the card so its shadow fits, and that bitmap becomes the cursor.
    ''' </summary>
    Private Sub picSB_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStoryBoard.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Left) AndAlso DraggingCard = False Then

            Try
                XYToColRow(e.X, e.Y, MouseCol, MouseRow)
                DraggingID = SceneIDUnderMouse()
                If DraggingID > 0 Then

                    DraggingCard = True

                    '// Get ready to drag card under cursor
                    '//--------------------------------------
                    '// get set up to draw the card under the cursor
                    Dim procDibBmp As New Bitmap(CardWidth + 4, CardHeight + 4)
                    Dim procDibGfx As Graphics = Graphics.FromImage(procDibBmp)

                    '// draw the card (using top left corner 0,0)
                    DrawCard(procDibGfx, 0, 0, cProject.SceneByID(DraggingID))

                    Dim curHand As Cursor = New Cursor(procDibBmp.GetHicon)
                    picStoryBoard.Cursor = curHand

                    procDibGfx.Dispose()

                    '// Draw a shadow rectangle under it in its original spot
                    '//-------------------------------------------------------

                    '// current origin of this card (ignoring cardxoffset and yoffset)
                    Dim iCardX As Single = CSng(((MouseCol - 1) * ColWidth) + ColGap + LeftMargin)
                    Dim iCardY As Single = CSng(((MouseRow - 1) * RowHeight) + TopMargin + VPRowHeight)

                    procDibGfx = Graphics.FromImage(picStoryBoard.Image)
                    ' RectCard still holds the card size from the DrawCard call above, so only its
                    ' position is set.
                    RectCard.X = CInt(iCardX)
                    RectCard.Y = CInt(iCardY)
                    procDibGfx.FillRectangle(ShadowBrush, RectCard)
                    picStoryBoard.Invalidate()
                    procDibGfx.Dispose()

                    CardXOffset = e.X
                    CardYOffset = e.Y
                End If


            Catch ex As Exception
                cLog.AddAction(ex, MethodBase.GetCurrentMethod())
            End Try
        End If
    End Sub

    Private Sub picSB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStoryBoard.MouseMove
        ' Kept current on every move because DoubleClick, the context menu and MouseUp read
        ' MouseCol and MouseRow rather than event coordinates.
        XYToColRow(e.X, e.Y, MouseCol, MouseRow)

        If DraggingCard = False Then
            ' This local hides the DraggingID field, so hovering never changes the scene being
            ' dragged.
            Dim DraggingID As Integer = SceneIDUnderMouse()

            Try
                If DraggingID > 0 Then
                    Dim Scene As clsScene = cProject.SceneByID(DraggingID)

                    tssChar.Text = cLang.GetTranslation("Characters", ": " & cProject.CharacterList(DraggingID, ", "))
                    tssLocations.Text = cLang.GetTranslation("Locations", ": " & cProject.LocationList(DraggingID, ", "))
                    tssItems.Text = cLang.GetTranslation("Items", ": " & cProject.ItemList(DraggingID, ", "))
                    tssWordCount.Text = cLang.GetTranslation("Words", ": " & CStr(Scene.Wordcount))

                    tssStatus.Text = cLang.GetTranslation(StatusNames(Scene.Status))
                    tssStatus.ForeColor = StatusColours(Scene.Status)
                Else
                    ' Only the characters label is cleared; the other labels keep the last hovered
                    ' scene.
                    tssChar.Text = ""
                End If
            Catch ex As Exception
                'error can occur during form Load / unload
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Column c spans the gap and card after LeftMargin + (c - 1) * ColWidth, at every card size:
    ''' with normal cards (ColWidth 164, RowHeight 130) the first card's x 94 to 243 gives 0.09 to
    ''' 0.99 and so column 1. Rows round to the nearest: its y span of 40 to 160 gives (75 to 195) /
    ''' 130 and so row 1. X in the name margin gives column 0. Col is a visible column, so callers
    ''' add LeftCol - 1.
    ''' </summary>
    Private Sub XYToColRow(ByVal X As Single, ByVal Y As Single, ByRef Col As Integer, ByRef Row As Integer)
        '  Translate pixel co-ordinates to column and row co-ordinates
        '=============================================================

        Try
            Col = CInt(Int((X - LeftMargin) / ColWidth)) + 1
            Row = CInt(((Y + (RowHeight / 2)) - TopMargin) / RowHeight)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

#End Region

#Region "global event triggers that should cause a refresh"

    Private Sub cProject_SavedChapter(ByVal ID As Integer)
        RefreshStoryboard()
    End Sub

    Private Sub cProject_SavedChar(ByVal ID As Integer)
        RefreshStoryboard()
    End Sub

    Private Sub cProject_SavedScene(ByVal ID As Integer)
        RefreshStoryboard()
    End Sub

    Private Sub cProject_UpdatedChar(ByVal ID As Integer)
        RefreshStoryboard()
    End Sub

    Private Sub cProject_AddedNewScene(ByVal ID As Integer)
        RefreshStoryboard()
    End Sub

    Private Sub cProject_AddedNewChapter(ByVal ID As Integer)
        RefreshStoryboard()
    End Sub

#End Region

    ''' <summary>
    ''' Each column holds exactly one scene, so only the column matters and the row under the mouse
    ''' is ignored. Returns -1 outside the scene range, which callers test with &gt; 0 or &lt;= 0.
    ''' </summary>
    Private Function SceneIDUnderMouse() As Integer
        Dim SceneIndex As Integer = LeftCol + MouseCol - 1

        If SceneIndex > 0 And SceneIndex <= colSceneIDs.Count Then
            SceneIDUnderMouse = CInt(colSceneIDs(SceneIndex))
        Else
            SceneIDUnderMouse = -1
        End If
    End Function

    Private Sub picSB_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStoryBoard.MouseUp
        Try

            If DraggingCard Then

                DraggingCard = False
                picStoryBoard.Cursor = Cursors.Default

                Dim CardID As Integer
                Dim Index As Integer
                Dim Scene As clsScene
                Dim CardRow As Integer
                Dim CardCol As Integer

                '  Get destination row/col from mouse X and Y  co-ordinates
                '  ********************************************************
                CardRow = MouseRow + TopRow - 1
                ' MouseRow and MouseCol come from the last MouseMove rather than from e, and they
                ' are visible positions, hence the TopRow and LeftCol offsets.
                CardCol = MouseCol + LeftCol - 1

                '  Sanity check the destination co-ordinates
                If CardRow < 1 Or CardRow > colRows.Count Then RefreshStoryboard() : Exit Sub
                ' Dropping outside the board still redraws, which replaces the card image left in
                ' the picture box by MouseDown.
                If CardCol < 1 Or CardCol > colSceneIDs.Count Then RefreshStoryboard() : Exit Sub

                '  Get the ID of the scene at that location (This might be the same scene)
                '  **********************************************************************
                CardID = SceneIDUnderMouse()

                Scene = cProject.SceneByID(DraggingID)

                ' CardRow is a row number and colVPIDs is read by position, so dropping on row 1
                ' sets the viewpoint to 0.
                If Scene.ViewPointID <> CInt(colVPIDs(CardRow)) Then
                    '  Set the card's new viewpoint if it has changed
                    '  ==============================================
                    Scene.SetViewpointByID(CInt(colVPIDs(CardRow)))
                End If

                ' Dropping on its own column changes only the viewpoint. Scene order and chapter
                ' stay as they were.
                If DraggingID = CardID Then
                    '  We are just moving to a different viewpoint position without changing chapters or Sort Order
                    '  *******************************************************************************************
                    Scene.TriggerSaveEvent()
                Else
                    '  We are hopping chapters and/or Sort order
                    '  *****************************************
                    Dim DraggingChapterID As Integer
                    Dim DroppedChapterID As Integer

                    '  Change the scene's chapter/sort id
                    '  **********************************

                    '  Get the scene's current chapter ID
                    DraggingChapterID = Scene.BelongsToChID

                    '  Get the dropped scene's chapter ID
                    DroppedChapterID = cProject.SceneByID(CardID).BelongsToChID

                    '  Find out where it's supposed to be in the destination chapter
                    Index = cProject.ChapterByID(DroppedChapterID).SceneIndex(CardID)
                    ' Index is read before RemoveSceneByID runs, so within one chapter it still
                    ' counts the dragged scene's old position. 0 means the target scene is not
                    ' listed in its own chapter, and nothing is moved.
                    If Index > 0 Then

                        '  Copy to new sort/chapter
                        '  ************************

                        '  Remove the scene ID from the source chapter
                        cProject.ChapterByID(DraggingChapterID).RemoveSceneByID(DraggingID)

                        '  Change scene's chapter to dropped chapter
                        Scene.BelongsToChID = DroppedChapterID

                        '  Insert it into this index
                        cProject.ChapterByID(DroppedChapterID).InsertSceneIDBeforeIndex(DraggingID, Index)

                        '  Only if we move between two different chapters do we need to save the old chapter
                        If DraggingChapterID <> DroppedChapterID Then
                            ' Refreshes requested while the source chapter is saved are dropped by
                            ' RefreshStoryboard.
                            SuppressChange = True
                            cProject.ChapterByID(DraggingChapterID).TriggerSaveEvent()
                            SuppressChange = False
                        End If

                        '  Save the chapter the scene is now in
                        cProject.ChapterByID(DroppedChapterID).TriggerSaveEvent()

                    Else
                        '  This condition not expected
                        '  ***************************
                        cLog.AddAction("Tried to move scene in storyboard, but scene we dropped on wasn't present in chapter we dropped on. Odd.", String.Empty, String.Empty)
                    End If
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        Try
            ' Landscape is reapplied before each print dialog.
            PrintDialog1.PrinterSettings.DefaultPageSettings.Landscape = True
            ' Mono's print dialog wraps the document's controller, which a preview may have left there.
            PrintDocument1.PrintController = New StandardPrintController
            If PrintDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                PrintDocument1.PrinterSettings = PrintDialog1.PrinterSettings
                PrintDocument1.DocumentName = "Storyboard for " & cProject.Title
                PrintDocument1.Print()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

    End Sub

    ''' <summary>
    ''' Resets the page position so every print or preview starts at the top-left. Print preview
    ''' raises the same events through PrintDocument1.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        PrintToolStripMenuItem.Enabled = False
        PageSetupToolStripMenuItem.Enabled = False
        Try
            PrinterTopRow = 1
            PrinterLeftCol = 1
            ' The drawing origin becomes the page margin rather than the page corner.
            PrintDocument1.OriginAtMargins = True
            cSubs.BusyMouse()
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub PrintDocument1_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.EndPrint
        Try
            PrintToolStripMenuItem.Enabled = True
            PageSetupToolStripMenuItem.Enabled = True
            cSubs.NormalMouse()
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Each call prints one page, a block of rows and columns. Pages go across all columns for one
    ''' band of rows, then down to the next band. The drawing starts at the margins, so the page is
    ''' the area inside them, in hundredths of an inch: a landscape page 1100 wide and 850 high with
    ''' inch margins fits (900 - 80) \ 164 = 5 columns and (650 - 30) \ 130 = 4 rows. Twenty scenes
    ''' then take four pages per band, starting at columns 1, 6, 11 and 16.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Try
            PrinterHeight = e.MarginBounds.Height
            PrinterWidth = e.MarginBounds.Width
            PrinterColsVisible = (PrinterWidth - LeftMargin) \ ColWidth
            PrinterRowsVisible = (PrinterHeight - TopMargin) \ RowHeight
            Dim procDibBmp As New Bitmap(PrinterWidth, PrinterHeight)
            Dim procDibGfx As Graphics = Graphics.FromImage(procDibBmp)

            '//  Set a couple of draw properties
            procDibGfx.CompositingQuality = CompositingQuality.HighQuality
            procDibGfx.TextRenderingHint = TextRenderingHint.SingleBitPerPixelGridFit
            DrawStoryboard(procDibBmp, procDibGfx, PrinterRowsVisible, PrinterColsVisible, PrinterTopRow, PrinterLeftCol)
            procDibGfx.Dispose()
            e.Graphics.DrawImage(procDibBmp, 0, 0)

            PrinterLeftCol += PrinterColsVisible
            e.HasMorePages = True
            If PrinterLeftCol > colSceneIDs.Count Then
                PrinterTopRow += PrinterRowsVisible
                If PrinterTopRow > colRows.Count Then
                    e.HasMorePages = False
                Else
                    PrinterLeftCol = 1
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub


    Private Sub PageSetupToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageSetupToolStripMenuItem.Click
        Try
            If PageSetupDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' Copies the chosen settings so the next Print starts from them.
                PrintDialog1.PrinterSettings = PageSetupDialog1.PrinterSettings
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub AboutPrintingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutPrintingToolStripMenuItem.Click
        cLang.TransMsgBox("Printing will use a lot of paper, since you'll only get 4-6 scenes across each page. I suggest using 'Print Preview' first.")
    End Sub

    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        Try

            ' Mono's preview keeps a controller that the print dialog left on the document, and prints with it.
            PrintDocument1.PrintController = Nothing
            PrintPreviewDialog1.ShowDialog()

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
            cLang.TransMsgBox("Print Preview failed. Please ensure you have at least one printer accessible from your computer.@1@@2@", MsgBoxStyle.Exclamation, String.Empty, New String() {vbCrLf, ex.Message})
        End Try
    End Sub


    Private Sub SelectFontToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectFontToolStripMenuItem.Click
        Dim FP As frmPickFont

        ' These setting names must match the ones SetupFont reads.
        FP = New frmPickFont("StoryBoardFontName", "StoryBoardFontSize")
        FP.ShowDialog()

        If FP.Saved = True Then
            RefreshStoryboard()
        End If
    End Sub

    Private Sub SetupFont()
        Try
            Dim FontName As String = cSettings.sGet("StoryBoardFontName", "Arial")
            ' The size is in points, the Font constructor's default unit.
            Dim FontSize As Integer = CInt(cSettings.sGet("StoryBoardFontSize", 7))

            CardFont = New Font(FontName, FontSize)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub AllCharactersToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AllCharactersToolStripMenuItem.Click
        ShowWhat = eShowWhat.ShowAllChar
        ' The row count changes with the filter, so TopRow is reset before the rebuild.
        ScrollToTop()
        RefreshStoryboard()
    End Sub

    Private Sub ViewpointOnlyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewpointOnlyToolStripMenuItem.Click
        ShowWhat = eShowWhat.ShowVPOnly
        ScrollToTop()
        RefreshStoryboard()
    End Sub

    Private Sub UnTickAllShowWhat()
        AllCharactersToolStripMenuItem.Checked = False
        ViewpointOnlyToolStripMenuItem.Checked = False
    End Sub

    Private Sub ViewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Ticks are rebuilt each time the menu opens, from ShowWhat and CardSize, so the designer's
    ''' initial tick on All Characters does not last.
    ''' </summary>
    Private Sub ViewToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewToolStripMenuItem.DropDownOpening
        UnTickAllShowWhat()
        Select Case ShowWhat
            Case eShowWhat.ShowAllChar
                AllCharactersToolStripMenuItem.Checked = True
            Case eShowWhat.ShowVPOnly
                ViewpointOnlyToolStripMenuItem.Checked = True
        End Select

        SmallerToolStripMenuItem.Checked = False
        LargerToolStripMenuItem.Checked = False
        NormalToolStripMenuItem.Checked = False

        Select Case CardSize
            Case eSizes.Small
                SmallerToolStripMenuItem.Checked = True
            Case eSizes.Medium
                NormalToolStripMenuItem.Checked = True
            Case eSizes.Large
                LargerToolStripMenuItem.Checked = True
        End Select

    End Sub

    ''' <summary>
    ''' Sets both TopRow and the bar so they agree. Assigning Value does not raise Scroll, so the
    ''' Scroll handlers do not run.
    ''' </summary>
    Private Sub ScrollToTop()
        TopRow = 1
        SuppressChange = True
        VScrollBar1.Value = 1
        SuppressChange = False
    End Sub

    ''' <summary>
    ''' MouseCol is the column under the pointer when the menu opened, as set by MouseMove.
    ''' </summary>
    Private Sub EditSelectedSceneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditSelectedSceneToolStripMenuItem.Click
        Dim SceneID As Integer = SceneIDUnderMouse()

        If SceneID > 0 Then
            RaiseEvent EditScene(SceneID, 0)
        End If
    End Sub

    Private Sub ctxCards_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxCards.Opening
        ' No menu appears outside the scene columns.
        If SceneIDUnderMouse() <= 0 Then e.Cancel = True
    End Sub

    Private Sub PrintPreviewDialog1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.Load

    End Sub

    Private Sub MenuStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked

    End Sub

    Private Sub SmallerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SmallerToolStripMenuItem.Click
        SetCardSize(eSizes.Small)
    End Sub

    Private Sub NormalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NormalToolStripMenuItem.Click
        SetCardSize(eSizes.Medium)
    End Sub

    Private Sub LargerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LargerToolStripMenuItem.Click
        SetCardSize(eSizes.Large)
    End Sub

    ''' <summary>
    ''' RowHeight and ColWidth are computed once from the field initializers, so every size change
    ''' must recompute them. Large cards give RowHeight 170 and ColWidth 234.
    ''' </summary>
    Private Sub SetCardSize(ByVal eSize As eSizes)
        Select Case eSize
            Case eSizes.Small
                CardWidth = 100
                CardHeight = 90
            Case eSizes.Medium
                CardWidth = 150
                CardHeight = 120
            Case eSizes.Large
                CardWidth = 220
                CardHeight = 160
        End Select

        '// derived values
        RowHeight = CardHeight + VPRowHeight
        ColWidth = CardWidth + ColGap
        CardSize = eSize
        cSettings.sSet("CardSize", eSize)

        RefreshStoryboard()
    End Sub

    Public Enum eShowWhat
        ShowAllChar = 0
        ShowVPOnly = 1
    End Enum

    ''' <summary>
    ''' Load converts the stored setting back with CInt, so these numbers must stay fixed.
    ''' </summary>
    Public Enum eSizes
        Small = 0
        Medium = 1
        Large = 2
    End Enum
End Class
