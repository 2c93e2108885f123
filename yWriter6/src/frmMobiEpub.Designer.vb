<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMobiEpub
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMobiEpub))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cmdAuthorToSort = New System.Windows.Forms.Button()
        Me.cmdTitleToSort = New System.Windows.Forms.Button()
        Me.txtLanguage = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtPublisher = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtTags = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtSeriesNumber = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtSeriesName = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.dtPubDate = New System.Windows.Forms.DateTimePicker()
        Me.cmdPickCover = New System.Windows.Forms.Button()
        Me.txtBlurb = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtCoverFile = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtAuthorSort = New System.Windows.Forms.TextBox()
        Me.txtAuthor = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtTitleSort = New System.Windows.Forms.TextBox()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtMobiPrefix = New System.Windows.Forms.TextBox()
        Me.txtMobiISBN = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblIsbn = New System.Windows.Forms.Label()
        Me.txtMobiParam = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtEpubPrefix = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtEpubISBN = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtEpubParam = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmdCalibrePath = New System.Windows.Forms.Button()
        Me.txtCalibrePath = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtExportName = New System.Windows.Forms.TextBox()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbExporters = New System.Windows.Forms.ComboBox()
        Me.cmdNew = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(37, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(698, 54)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "You can set up multiple exporters per project. For example, an anthology could be" &
    " exported as one book, and you could also set up exporters for individual chapte" &
    "rs (stories)"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(30, 126)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(775, 408)
        Me.TabControl1.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cmdAuthorToSort)
        Me.TabPage1.Controls.Add(Me.cmdTitleToSort)
        Me.TabPage1.Controls.Add(Me.txtLanguage)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.txtPublisher)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.txtTags)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.txtSeriesNumber)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.txtSeriesName)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.dtPubDate)
        Me.TabPage1.Controls.Add(Me.cmdPickCover)
        Me.TabPage1.Controls.Add(Me.txtBlurb)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.txtCoverFile)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.txtAuthorSort)
        Me.TabPage1.Controls.Add(Me.txtAuthor)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.txtTitleSort)
        Me.TabPage1.Controls.Add(Me.txtTitle)
        Me.TabPage1.Location = New System.Drawing.Point(4, 26)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(767, 378)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Ebook Settings"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cmdAuthorToSort
        '
        Me.cmdAuthorToSort.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAuthorToSort.Location = New System.Drawing.Point(367, 59)
        Me.cmdAuthorToSort.Name = "cmdAuthorToSort"
        Me.cmdAuthorToSort.Size = New System.Drawing.Size(27, 23)
        Me.cmdAuthorToSort.TabIndex = 29
        Me.cmdAuthorToSort.Text = ">"
        Me.cmdAuthorToSort.UseVisualStyleBackColor = True
        '
        'cmdTitleToSort
        '
        Me.cmdTitleToSort.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdTitleToSort.Location = New System.Drawing.Point(367, 28)
        Me.cmdTitleToSort.Name = "cmdTitleToSort"
        Me.cmdTitleToSort.Size = New System.Drawing.Size(27, 23)
        Me.cmdTitleToSort.TabIndex = 29
        Me.cmdTitleToSort.Text = ">"
        Me.cmdTitleToSort.UseVisualStyleBackColor = True
        '
        'txtLanguage
        '
        Me.txtLanguage.Location = New System.Drawing.Point(456, 171)
        Me.txtLanguage.Name = "txtLanguage"
        Me.txtLanguage.Size = New System.Drawing.Size(217, 25)
        Me.txtLanguage.TabIndex = 28
        Me.txtLanguage.Text = "English"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(380, 174)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(72, 19)
        Me.Label16.TabIndex = 27
        Me.Label16.Text = "Language:"
        '
        'txtPublisher
        '
        Me.txtPublisher.Location = New System.Drawing.Point(132, 171)
        Me.txtPublisher.Name = "txtPublisher"
        Me.txtPublisher.Size = New System.Drawing.Size(217, 25)
        Me.txtPublisher.TabIndex = 28
        Me.txtPublisher.Text = "Harbor Lane Publishing"
        Me.ToolTip1.SetToolTip(Me.txtPublisher, "Use the author's name if none")
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(56, 174)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(68, 19)
        Me.Label15.TabIndex = 27
        Me.Label15.Text = "Publisher:"
        '
        'txtTags
        '
        Me.txtTags.Location = New System.Drawing.Point(132, 202)
        Me.txtTags.Name = "txtTags"
        Me.txtTags.Size = New System.Drawing.Size(541, 25)
        Me.txtTags.TabIndex = 28
        Me.txtTags.Text = "science fiction,comedy,series,humor,humour,lorbeto,series,novel,scifi,sci-fi,co" &
    "medy novel,science fiction comedy"
        Me.ToolTip1.SetToolTip(Me.txtTags, "Separate with commas")
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(86, 205)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(38, 19)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "Tags:"
        '
        'txtSeriesNumber
        '
        Me.txtSeriesNumber.Location = New System.Drawing.Point(617, 124)
        Me.txtSeriesNumber.Name = "txtSeriesNumber"
        Me.txtSeriesNumber.Size = New System.Drawing.Size(56, 25)
        Me.txtSeriesNumber.TabIndex = 26
        Me.txtSeriesNumber.Text = "8"
        Me.ToolTip1.SetToolTip(Me.txtSeriesNumber, "Leave blank if not part of a series")
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(549, 127)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(62, 19)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "Number:"
        '
        'txtSeriesName
        '
        Me.txtSeriesName.Location = New System.Drawing.Point(355, 124)
        Me.txtSeriesName.Name = "txtSeriesName"
        Me.txtSeriesName.Size = New System.Drawing.Size(154, 25)
        Me.txtSeriesName.TabIndex = 26
        Me.txtSeriesName.Text = "Hal Lorbeto"
        Me.ToolTip1.SetToolTip(Me.txtSeriesName, "Leave blank if not part of a series")
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(262, 127)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(87, 19)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "Series Name:"
        '
        'dtPubDate
        '
        Me.dtPubDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtPubDate.Location = New System.Drawing.Point(132, 125)
        Me.dtPubDate.Name = "dtPubDate"
        Me.dtPubDate.Size = New System.Drawing.Size(119, 25)
        Me.dtPubDate.TabIndex = 24
        Me.dtPubDate.Value = New Date(2018, 3, 15, 0, 0, 0, 0)
        '
        'cmdPickCover
        '
        Me.cmdPickCover.Location = New System.Drawing.Point(690, 89)
        Me.cmdPickCover.Name = "cmdPickCover"
        Me.cmdPickCover.Size = New System.Drawing.Size(55, 25)
        Me.cmdPickCover.TabIndex = 23
        Me.cmdPickCover.Text = ". . ."
        Me.cmdPickCover.UseVisualStyleBackColor = True
        '
        'txtBlurb
        '
        Me.txtBlurb.Location = New System.Drawing.Point(132, 233)
        Me.txtBlurb.Multiline = True
        Me.txtBlurb.Name = "txtBlurb"
        Me.txtBlurb.Size = New System.Drawing.Size(541, 89)
        Me.txtBlurb.TabIndex = 22
        Me.txtBlurb.Text = resources.GetString("txtBlurb.Text")
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(80, 233)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 19)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "Blurb:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 127)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 19)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "Publication Date:"
        '
        'txtCoverFile
        '
        Me.txtCoverFile.Location = New System.Drawing.Point(132, 90)
        Me.txtCoverFile.Name = "txtCoverFile"
        Me.txtCoverFile.Size = New System.Drawing.Size(541, 25)
        Me.txtCoverFile.TabIndex = 18
        Me.txtCoverFile.Text = "C:\My Documents\B - Publishing\Cover - Hal\Hal 08.jpg"
        Me.ToolTip1.SetToolTip(Me.txtCoverFile, "Link to the exact file you wish to use")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(55, 93)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 19)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Cover file:"
        '
        'txtAuthorSort
        '
        Me.txtAuthorSort.Location = New System.Drawing.Point(448, 59)
        Me.txtAuthorSort.Name = "txtAuthorSort"
        Me.txtAuthorSort.Size = New System.Drawing.Size(225, 25)
        Me.txtAuthorSort.TabIndex = 16
        Me.txtAuthorSort.Text = "Doe, Jane"
        Me.ToolTip1.SetToolTip(Me.txtAuthorSort, "Author's surname, Authors first names")
        '
        'txtAuthor
        '
        Me.txtAuthor.Location = New System.Drawing.Point(132, 59)
        Me.txtAuthor.Name = "txtAuthor"
        Me.txtAuthor.Size = New System.Drawing.Size(226, 25)
        Me.txtAuthor.TabIndex = 16
        Me.txtAuthor.Text = "Jane Doe"
        Me.ToolTip1.SetToolTip(Me.txtAuthor, "First names, Surname")
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(400, 62)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(37, 19)
        Me.Label14.TabIndex = 15
        Me.Label14.Text = "Sort:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(69, 62)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 19)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Author:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(400, 31)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(37, 19)
        Me.Label19.TabIndex = 14
        Me.Label19.Text = "Sort:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(87, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 19)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Title:"
        '
        'txtTitleSort
        '
        Me.txtTitleSort.Location = New System.Drawing.Point(448, 28)
        Me.txtTitleSort.Name = "txtTitleSort"
        Me.txtTitleSort.Size = New System.Drawing.Size(225, 25)
        Me.txtTitleSort.TabIndex = 13
        Me.txtTitleSort.Text = "Hal Lorbeto 8: Double Trouble"
        Me.ToolTip1.SetToolTip(Me.txtTitleSort, "If your title starts with 'The' or 'A', repeat it here with ',The' or ',A' at the " &
        "end")
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(132, 28)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(226, 25)
        Me.txtTitle.TabIndex = 13
        Me.txtTitle.Text = "Hal Lorbeto 8: Double Trouble"
        Me.ToolTip1.SetToolTip(Me.txtTitle, "Display title for the book")
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label17)
        Me.TabPage3.Controls.Add(Me.txtMobiPrefix)
        Me.TabPage3.Controls.Add(Me.txtMobiISBN)
        Me.TabPage3.Controls.Add(Me.Label23)
        Me.TabPage3.Controls.Add(Me.lblIsbn)
        Me.TabPage3.Controls.Add(Me.txtMobiParam)
        Me.TabPage3.Location = New System.Drawing.Point(4, 26)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(767, 378)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Mobi setup"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(27, 163)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(250, 19)
        Me.Label17.TabIndex = 19
        Me.Label17.Text = "Additional MOBI commandline options:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMobiPrefix
        '
        Me.txtMobiPrefix.Location = New System.Drawing.Point(292, 71)
        Me.txtMobiPrefix.Name = "txtMobiPrefix"
        Me.txtMobiPrefix.ReadOnly = True
        Me.txtMobiPrefix.Size = New System.Drawing.Size(169, 25)
        Me.txtMobiPrefix.TabIndex = 18
        Me.txtMobiPrefix.Text = "MOBI_"
        Me.ToolTip1.SetToolTip(Me.txtMobiPrefix, "Variables with this prefix will only be used when exporting to MOBI")
        '
        'txtMobiISBN
        '
        Me.txtMobiISBN.Location = New System.Drawing.Point(292, 113)
        Me.txtMobiISBN.Name = "txtMobiISBN"
        Me.txtMobiISBN.Size = New System.Drawing.Size(169, 25)
        Me.txtMobiISBN.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.txtMobiISBN, "Leave blank if you don't have one")
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(139, 74)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(138, 19)
        Me.Label23.TabIndex = 17
        Me.Label23.Text = "Mobi variables prefix:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIsbn
        '
        Me.lblIsbn.AutoSize = True
        Me.lblIsbn.Location = New System.Drawing.Point(153, 116)
        Me.lblIsbn.Name = "lblIsbn"
        Me.lblIsbn.Size = New System.Drawing.Size(124, 19)
        Me.lblIsbn.TabIndex = 17
        Me.lblIsbn.Text = "Mobi specific ISBN:"
        Me.lblIsbn.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMobiParam
        '
        Me.txtMobiParam.Location = New System.Drawing.Point(292, 160)
        Me.txtMobiParam.Multiline = True
        Me.txtMobiParam.Name = "txtMobiParam"
        Me.txtMobiParam.Size = New System.Drawing.Size(370, 128)
        Me.txtMobiParam.TabIndex = 0
        Me.txtMobiParam.Text = "--input-profile=default --output-profile=kindle --disable-font-rescaling --chang" &
    "e-justification=""justify"" --mobi-ignore-margins  --toc-filter=""Unnamed"""
        Me.ToolTip1.SetToolTip(Me.txtMobiParam, "These are Calibre command line options. Don't change this unless you know what yo" &
        "u're doing.")
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Label18)
        Me.TabPage4.Controls.Add(Me.txtEpubPrefix)
        Me.TabPage4.Controls.Add(Me.Label24)
        Me.TabPage4.Controls.Add(Me.txtEpubISBN)
        Me.TabPage4.Controls.Add(Me.Label4)
        Me.TabPage4.Controls.Add(Me.txtEpubParam)
        Me.TabPage4.Location = New System.Drawing.Point(4, 26)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(767, 378)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Epub setup"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(31, 164)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(247, 19)
        Me.Label18.TabIndex = 20
        Me.Label18.Text = "Additional EPUB commandline options:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEpubPrefix
        '
        Me.txtEpubPrefix.Location = New System.Drawing.Point(293, 74)
        Me.txtEpubPrefix.Name = "txtEpubPrefix"
        Me.txtEpubPrefix.ReadOnly = True
        Me.txtEpubPrefix.Size = New System.Drawing.Size(169, 25)
        Me.txtEpubPrefix.TabIndex = 18
        Me.txtEpubPrefix.Text = "EPUB_"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(141, 77)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(137, 19)
        Me.Label24.TabIndex = 17
        Me.Label24.Text = "Epub variables prefix:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEpubISBN
        '
        Me.txtEpubISBN.Location = New System.Drawing.Point(293, 116)
        Me.txtEpubISBN.Name = "txtEpubISBN"
        Me.txtEpubISBN.Size = New System.Drawing.Size(169, 25)
        Me.txtEpubISBN.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.txtEpubISBN, "Leave blank if you don't have one")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(155, 119)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(123, 19)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Epub specific ISBN:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEpubParam
        '
        Me.txtEpubParam.Location = New System.Drawing.Point(293, 164)
        Me.txtEpubParam.Multiline = True
        Me.txtEpubParam.Name = "txtEpubParam"
        Me.txtEpubParam.Size = New System.Drawing.Size(370, 117)
        Me.txtEpubParam.TabIndex = 1
        Me.txtEpubParam.Text = "--input-profile=default --output-profile=kobo --disable-font-rescaling --no-defau" &
    "lt-epub-cover --flow-size=260 --change-justification=""justify"" --toc-filter=""Un" &
    "named"""
        Me.ToolTip1.SetToolTip(Me.txtEpubParam, "These are Calibre command line options. Don't change this unless you know what yo" &
        "u're doing.")
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label21)
        Me.TabPage2.Controls.Add(Me.Label22)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.cmdCalibrePath)
        Me.TabPage2.Controls.Add(Me.txtCalibrePath)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 26)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(767, 378)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Calibre Setup"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.Label21.Location = New System.Drawing.Point(156, 138)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(335, 17)
        Me.Label21.TabIndex = 3
        Me.Label21.Text = "You can download Calibre at https://calibre-ebook.com/"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(156, 175)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(224, 19)
        Me.Label22.TabIndex = 3
        Me.Label22.Text = "Calibre is free to download and use"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(156, 104)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(462, 19)
        Me.Label20.TabIndex = 3
        Me.Label20.Text = "yWriter runs Calibre's 'ebook-convert.exe' to generate epub and mobi files"
        '
        'cmdCalibrePath
        '
        Me.cmdCalibrePath.Location = New System.Drawing.Point(494, 52)
        Me.cmdCalibrePath.Name = "cmdCalibrePath"
        Me.cmdCalibrePath.Size = New System.Drawing.Size(75, 31)
        Me.cmdCalibrePath.TabIndex = 2
        Me.cmdCalibrePath.Text = ". . ."
        Me.cmdCalibrePath.UseVisualStyleBackColor = True
        '
        'txtCalibrePath
        '
        Me.txtCalibrePath.Location = New System.Drawing.Point(160, 56)
        Me.txtCalibrePath.Name = "txtCalibrePath"
        Me.txtCalibrePath.Size = New System.Drawing.Size(319, 25)
        Me.txtCalibrePath.TabIndex = 1
        Me.txtCalibrePath.Text = "C:\Program Files (x86)\Calibre2"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(40, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Path to Calibre:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(43, 556)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 19)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Exporter Name:"
        '
        'txtExportName
        '
        Me.txtExportName.Location = New System.Drawing.Point(150, 553)
        Me.txtExportName.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtExportName.Name = "txtExportName"
        Me.txtExportName.Size = New System.Drawing.Size(228, 25)
        Me.txtExportName.TabIndex = 10
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDelete.Location = New System.Drawing.Point(556, 81)
        Me.cmdDelete.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(77, 23)
        Me.cmdDelete.TabIndex = 7
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(383, 549)
        Me.cmdSave.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(65, 31)
        Me.cmdSave.TabIndex = 8
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(33, 84)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(113, 19)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Choose Exporter:"
        '
        'cmbExporters
        '
        Me.cmbExporters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbExporters.FormattingEnabled = True
        Me.cmbExporters.Location = New System.Drawing.Point(150, 81)
        Me.cmbExporters.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmbExporters.Name = "cmbExporters"
        Me.cmbExporters.Size = New System.Drawing.Size(269, 25)
        Me.cmbExporters.TabIndex = 14
        '
        'cmdNew
        '
        Me.cmdNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdNew.Location = New System.Drawing.Point(445, 81)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(75, 23)
        Me.cmdNew.TabIndex = 16
        Me.cmdNew.Text = "New"
        Me.cmdNew.UseVisualStyleBackColor = True
        '
        'frmMobiEpub
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(836, 599)
        Me.Controls.Add(Me.cmdNew)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbExporters)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtExportName)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmMobiEpub"
        Me.Text = "Export to Mobi and Epub"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents cmdCalibrePath As Button
    Friend WithEvents txtCalibrePath As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtMobiParam As TextBox
    Friend WithEvents txtEpubParam As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtExportName As TextBox
    Friend WithEvents cmdDelete As Button
    Friend WithEvents cmdSave As Button
    Friend WithEvents cmdPickCover As Button
    Friend WithEvents txtBlurb As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents txtCoverFile As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txtAuthor As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents txtTitle As TextBox
    Friend WithEvents dtPubDate As DateTimePicker
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbExporters As ComboBox
    Friend WithEvents cmdNew As Button
    Friend WithEvents txtSeriesNumber As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents txtSeriesName As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents txtMobiISBN As TextBox
    Friend WithEvents lblIsbn As Label
    Friend WithEvents txtEpubISBN As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtLanguage As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents txtPublisher As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents txtTags As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents txtAuthorSort As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Label19 As Label
    Friend WithEvents txtTitleSort As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents cmdAuthorToSort As Button
    Friend WithEvents cmdTitleToSort As Button
    Friend WithEvents txtMobiPrefix As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents txtEpubPrefix As TextBox
    Friend WithEvents Label24 As Label
End Class
