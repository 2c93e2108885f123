''' <summary>
''' Edits named export setups for e-book output. Each setup is a set of key/value settings held in
''' cExporter and saved to a file whose name is built from the export name. DataToForm copies stored
''' values into the controls, using defaults for missing keys, and refills the setup list.
''' FormToData copies the controls back, and saving runs it just before writing. Picking another
''' entry in the list loads that setup's file and shows it, while starting a new setup clears the
''' settings and seeds the fields from the open project.
''' </summary>
Public Class frmMobiEpub
    ''' <summary>
    ''' Settings of the setup being edited; NewExporter empties it and LoadSettings replaces it when
    ''' another setup is picked.
    ''' </summary>
    Private cExporter As New Lorbeto.clsSettings(SJVars.clsShared.cLog)
    Private cProjectLocal As yW5Lib.clsProject

    ''' <summary>
    ''' The project must be stored before NewExporter, which reads its description, author and
    ''' title, and the controls exist only after InitializeComponent.
    ''' </summary>
    Sub New(ByRef cProject As yW5Lib.clsProject)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cProjectLocal = cProject
        NewExporter()
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        MsgBox("Are you sure you want to delete this export setup?", MsgBoxStyle.YesNo)
    End Sub

    Public Sub DisplayExporter(ExporterTitle As String)
        ' Selects the matching entry in the setup list; if that changes the selected index, the
        ' list's change handler loads that setup.
        clsEpub.SetExporterIndex(ExporterTitle, cmbExporters)
    End Sub

    Private Sub TextBox5_TextChanged(sender As Object, e As EventArgs) Handles txtBlurb.TextChanged

    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Dim strExportName As String = txtExportName.Text
        SJVars.clsShared.cFile.CleanString(strExportName)
        ' An empty name is refused because the settings file name is built from it.
        If strExportName.Length = 0 Then
            MsgBox("Please specify a name for this exporter")
        Else
            ' The name is stored separately because FormToData writes only the other fields, and
            ' DataToForm shows this value when the file is loaded again.
            cExporter.sSet("ExportName", strExportName)
            Me.FormToData()
            Dim strFile As String = clsEpub.CreateFilenameFromExportName(strExportName)
            cExporter.SaveSettings(strFile)
        End If
    End Sub

    Private Sub cmdNew_Click(sender As Object, e As EventArgs) Handles cmdNew.Click
        NewExporter()
    End Sub

    Private Sub NewExporter()
        ' Clearing first makes every sGet in DataToForm fall back to its default value.
        cExporter.DeleteAllSettings()
        DataToForm()
        ' These project values overwrite the defaults DataToForm just set, so this must come after
        ' it; the publisher starts as the author, e.g. author "First Last" gives publisher "First
        ' Last".
        txtBlurb.Text = cProjectLocal.DescText
        txtAuthor.Text = cProjectLocal.AuthorName
        txtPublisher.Text = txtAuthor.Text
        txtTitle.Text = cProjectLocal.Title
        txtAuthorSort.Text = NameToSort(txtAuthor.Text)
    End Sub

    Private Sub Label21_Click(sender As Object, e As EventArgs) Handles Label21.Click
        SJVars.clsShared.cWWW.WebSiteVisit("https://calibre-ebook.com/")
    End Sub

    Private Sub cmdTitleToSort_Click(sender As Object, e As EventArgs) Handles cmdTitleToSort.Click
        txtTitleSort.Text = txtTitle.Text
    End Sub

    ''' <summary>
    ''' With "First Last" the space sends it through NameToSort, giving "First Last" back; a single
    ''' word is copied unchanged.
    ''' </summary>
    Private Sub cmdAuthorToSort_Click(sender As Object, e As EventArgs) Handles cmdAuthorToSort.Click
        Dim strName As String = txtAuthor.Text.Trim
        If strName.Contains(" ") Then
            txtAuthorSort.Text = NameToSort(strName)
        Else
            txtAuthorSort.Text = strName
        End If
    End Sub

    Function NameToSort(strAuthor As String) As String
        'currently we just output the name entered
        Return strAuthor
    End Function

    Private Sub cmdPickCover_Click(sender As Object, e As EventArgs) Handles cmdPickCover.Click
        Dim strNewFile As String = ""
        ' Browsing starts in the folder of the last chosen cover, or in My Documents the first
        ' time; only the folder is remembered, not the file.
        Dim strLastPath As String = SJVars.clsShared.cSettings.sGet("CoverPathPrevious", My.Computer.FileSystem.SpecialDirectories.MyDocuments)
        Dim cFileSel As New Lorbeto.clsFileSel(SJVars.clsShared.cLog)
        strNewFile = cFileSel.GetFileWithFilter(strLastPath, "Coverfile.jpg", "Select a cover file (jpg, png)", "*.jpg|*.png", "Image Files|*.jpg;*.png")
        ' An empty result is treated as nothing chosen, so the field and the remembered folder
        ' stay as they were.
        If strNewFile.Length > 0 Then
            txtCoverFile.Text = strNewFile
            SJVars.clsShared.cSettings.sSet("CoverPathPrevious", SJVars.clsShared.cFile.PathOnly(strNewFile))
        End If
    End Sub

    Private Sub cmdCalibrePath_Click(sender As Object, e As EventArgs) Handles cmdCalibrePath.Click
        Dim strNewFile As String = ""
        Dim strLastPath As String = SJVars.clsShared.cSettings.sGet("CalibrePathPrevious", My.Computer.FileSystem.SpecialDirectories.MyDocuments)
        Dim cFileSel As New Lorbeto.clsFileSel(SJVars.clsShared.cLog)
        strNewFile = cFileSel.GetFileWithFilter(strLastPath, "Calibre.exe", "Locate Calibre.exe", "Calibre.exe", "Calibre exe file|Calibre.exe")
        If strNewFile.Length > 0 Then
            ' Only the folder is kept, not the executable's file name.
            txtCalibrePath.Text = SJVars.clsShared.cFile.PathOnly(strNewFile)
            SJVars.clsShared.cSettings.sSet("CalibrePathPrevious", SJVars.clsShared.cFile.PathOnly(strNewFile))
        End If
    End Sub

    Private Sub txtAuthor_TextChanged(sender As Object, e As EventArgs) Handles txtAuthor.TextChanged

    End Sub

    Private Sub frmMobiEpub_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub FormToData()
        cExporter.sSet("Title", txtTitle.Text)
        cExporter.sSet("TitleSort", txtTitleSort.Text)
        cExporter.sSet("Author", txtAuthor.Text)
        cExporter.sSet("AuthorSort", txtAuthorSort.Text)
        cExporter.sSet("Publisher", txtPublisher.Text)
        cExporter.sSet("MobiISBN", txtMobiISBN.Text)
        cExporter.sSet("EpubISBN", txtEpubISBN.Text)
        cExporter.sSet("Blurb", txtBlurb.Text)
        cExporter.sSet("EpubParam", txtEpubParam.Text)
        cExporter.sSet("MobiParam", txtMobiParam.Text)
        ' The picker's date is stored, and DataToForm reads it back with today's date as the
        ' default.
        cExporter.sSet("PubDate", dtPubDate.Value)
        cExporter.sSet("CoverFile", txtCoverFile.Text)
        cExporter.sSet("Language", txtLanguage.Text)
        cExporter.sSet("SeriesName", txtSeriesName.Text)
        cExporter.sSet("SeriesNumber", txtSeriesNumber.Text)
        cExporter.sSet("Tags", txtTags.Text)
        cExporter.sSet("MobiVarPrefix", txtMobiPrefix.Text)
        cExporter.sSet("EpubVarPrefix", txtEpubPrefix.Text)
        ' This value goes to the shared application settings rather than cExporter, so changing it
        ' affects every setup.
        SJVars.clsShared.cSettings.sSet("CalibrePath", txtCalibrePath.Text)
    End Sub
    ''' <summary>
    ''' Fills each control from cExporter, using sGet's second argument when a key is absent. Any
    ''' exception is logged, and the controls not yet reached keep their old values.
    ''' </summary>
    Private Sub DataToForm()
        Try
            clsEpub.FillExporterCombo(cProjectLocal, cmbExporters, "")
            txtExportName.Text = cExporter.sGet("ExportName", "")
            txtTitle.Text = cExporter.sGet("Title", "The Book Title")
            txtTitleSort.Text = cExporter.sGet("TitleSort", "Book Title,The")
            txtAuthor.Text = cExporter.sGet("Author", "First Last")
            txtAuthorSort.Text = cExporter.sGet("AuthorSort", "Last,First")
            ' The default publisher is the author text, so Author must be loaded before this line.
            txtPublisher.Text = cExporter.sGet("Publisher", txtAuthor.Text)
            txtMobiISBN.Text = cExporter.sGet("MobiISBN", "")
            txtEpubISBN.Text = cExporter.sGet("EpubISBN", "")
            txtBlurb.Text = cExporter.sGet("Blurb", "")
            txtEpubParam.Text = cExporter.sGet("EpubParam", clsEpub.strDefaultEpubParam)
            txtMobiParam.Text = cExporter.sGet("MobiParam", clsEpub.strDefaultMobiParam)
            dtPubDate.Value = cExporter.sGet("PubDate", Now.Date)
            txtCoverFile.Text = cExporter.sGet("CoverFile", "")
            txtLanguage.Text = cExporter.sGet("Language", "English")
            txtSeriesName.Text = cExporter.sGet("SeriesName", "")
            txtSeriesNumber.Text = cExporter.sGet("SeriesNumber", "")
            txtTags.Text = cExporter.sGet("Tags", "")
            txtMobiPrefix.Text = cExporter.sGet("MobiVarPrefix", "MOBI_")
            txtEpubPrefix.Text = cExporter.sGet("EpubVarPrefix", "EPUB_")
            txtCalibrePath.Text = SJVars.clsShared.cSettings.sGet("CalibrePath", "C:\Program Files (x86)\Calibre2\")
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub cmbSaved_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbExporters.SelectedIndexChanged
        Dim strExportName As String = cmbExporters.Text
        ' Settings are reloaded only when the picked name differs from the one on display, so
        ' choosing the setup already shown keeps unsaved edits.
        If strExportName <> txtExportName.Text Then
            Dim strFile As String = clsEpub.CreateFilenameFromExportName(strExportName)
            cExporter.LoadSettings(strFile)
            DataToForm()
        End If
    End Sub

End Class
