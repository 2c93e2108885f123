' Holds default conversion parameter strings for two ebook export formats, plus helpers that tie
' exporter names to settings files under DATAPATH. FillExporterCombo reads the ExportName setting
' from each *.ybebk file to build a combo list. The strDefault argument or SetExporterIndex then
' selects an entry by its exact display text.
Imports SJVars.clsShared
Public Class clsEpub
    ''' <summary>
    ''' Command-line option string; the doubled quotes put literal quote marks around option values
    ''' such as "justify".
    ''' </summary>
    Public Shared strDefaultMobiParam As String = "--input-profile=default --output-profile=kindle --disable-font-rescaling --change-justification=""justify"" --mobi-ignore-margins  --toc-filter=""Unnamed"""
    Public Shared strDefaultEpubParam As String = "--input-profile=default --output-profile=kobo --disable-font-rescaling --no-default-epub-cover --flow-size=260 --change-justification=""justify"" --toc-filter=""Unnamed"""

    ''' <summary>
    ''' For example, "MyExport" becomes DATAPATH combined with "MyExport.ybebk".
    ''' </summary>
    Public Shared Function CreateFilenameFromExportName(ByVal strExportName As String) As String
        Return System.IO.Path.Combine(DATAPATH, strExportName & ".ybebk")
    End Function

    Public Shared Sub FillExporterCombo(ByVal cProject As yW5Lib.clsProject, ByRef cmbExporters As Windows.Forms.ComboBox, _
      ByVal strDefault As String)

        cmbExporters.Items.Clear()

        Dim colExporters As New Collection
        Dim strExporter As String
        Dim cSettings As New Lorbeto.clsSettings(cLog)

        cFile.FillFiles(DATAPATH, "*.ybebk", colExporters)

        ' The collected entries are file names, so each is joined back onto DATAPATH before
        ' loading; a file with no ExportName is listed as "Unknown Exporter".
        For Each strExporter In colExporters
            cSettings.LoadSettings(System.IO.Path.Combine(DATAPATH, strExporter))
            cmbExporters.Items.Add(cSettings.sGet("ExportName", "Unknown Exporter"))
        Next

        ' FindStringExact gives -1 when no item matches, and that value leaves the combo with
        ' nothing selected.
        If strDefault.Length > 0 Then
            cmbExporters.SelectedIndex = cmbExporters.FindStringExact(strDefault)
        End If

    End Sub

    Public Shared Sub SetExporterIndex(ByVal ExporterName As String, _
        ByRef cmbExporters As Windows.Forms.ComboBox)
        Dim mvarIndex As Integer

        ' Given the exporter name, set the index in the combo

        mvarIndex = cmbExporters.FindStringExact(ExporterName)
        ' On a miss (-1) the current selection stays as it was.
        If mvarIndex >= 0 Then
            cmbExporters.SelectedIndex = mvarIndex
        End If
    End Sub
End Class
