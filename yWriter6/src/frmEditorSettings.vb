' Dialog for viewing and editing editor settings held in clsShared.cSettings: the backup mode and
' frequency, whether a text copy is created, the punctuation characters, and the dictionary and
' thesaurus lookup addresses. Load reads each setting with a fallback default into its control,
' translates the form for non-English languages, and applies the saved UI font. OK writes the
' controls back and closes. The Default buttons refill single boxes with the same literals that
' Load uses as fallbacks.
Imports SJVars

Friend Class frmEditorSettings
	Inherits System.Windows.Forms.Form
	
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' Nothing is written to settings, and closing leaves the form undisposed.
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		' In same-file mode the stored SequentialFrequency stays as it was, because the frequency
		' box is saved only in sequential mode.
		If optSameFile.Checked = True Then
			clsShared.cSettings.sSet("AutoBackupSequential", False)
		Else
			clsShared.cSettings.sSet("AutoBackupSequential", True)
			' Saved as the box's raw text with no numeric check.
			clsShared.cSettings.sSet("SequentialFrequency", txtFreq.Text)
		End If
		' An Indeterminate check state is saved as False, the same as Unchecked.
		clsShared.cSettings.sSet("CreateTextToo", IIf(chkCreateTextToo.CheckState = System.Windows.Forms.CheckState.Checked, True, False))
		clsShared.cSettings.sSet("PunctuationChars", txtPunctuationChar.Text)
		clsShared.cSettings.sSet("DictionaryURL", txtDictURL.Text)
		clsShared.cSettings.sSet("ThesaurusURL", txtThesURL.Text)
		
		Me.Close()
	End Sub
	
	Private Sub frmEditorSettings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Icon = My.Resources.yWriter5_Ico
		
		' A missing setting reads as True, so with no saved settings the dialog shows sequential
		' backups with a frequency of 5.
		If clsShared.cSettings.sGet("AutoBackupSequential", True) = False Then
			optSameFile.Checked = True
		Else
			optSequential.Checked = True
			txtFreq.Text = clsShared.cSettings.sGet("SequentialFrequency", 5)
		End If
		
		chkCreateTextToo.CheckState = IIf(clsShared.cSettings.sGet("CreateTextToo", False), System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
		
		If clsShared.cLang.CurrentLanguage <> "English" Then
			clsShared.cLang.TranslateForm(Me)
		End If

		txtPunctuationChar.Text = clsShared.cSettings.sGet("PunctuationChars", "!,.:;{}[]\|~`@#$%^&*()_+-=<>?/¿¡‘’")
		' When no font is saved, the name and size come from DefaultUIFont.
		clsShared.cFormFont.SetFormFont(Me, clsShared.cSettings.sGet("FormFont", DefaultUIFont.Name), clsShared.cSettings.sGet("UIFontSize", DefaultUIFont.Size))

		txtDictURL.Text = clsShared.cSettings.sGet("DictionaryURL", "http://dictionary.reference.com/search?q=@@@")
		txtThesURL.Text = clsShared.cSettings.sGet("ThesaurusURL", "http://thesaurus.reference.com/search?q=@@@")

	End Sub

	Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

	End Sub

	Private Sub chkCreateTextToo_CheckedChanged(sender As Object, e As EventArgs) Handles chkCreateTextToo.CheckedChanged

	End Sub

	Private Sub cmdDefault_Click(sender As Object, e As EventArgs) Handles cmdDefault.Click
		' This matches the fallback used in Load, so change both together.
		txtPunctuationChar.Text = "!,.:;{}[]\|~`@#$%^&*()_+-=<>?/¿¡‘’"
	End Sub

	Private Sub cmdDefaultDict_Click(sender As Object, e As EventArgs) Handles cmdDefaultDict.Click
		' This matches the dictionary fallback used in Load.
		txtDictURL.Text = "http://dictionary.reference.com/search?q=@@@"
	End Sub

	Private Sub cmdDefaultThes_Click(sender As Object, e As EventArgs) Handles cmdDefaultThes.Click
		' This matches the thesaurus fallback used in Load.
		txtThesURL.Text = "http://thesaurus.reference.com/search?q=@@@"
	End Sub
End Class
