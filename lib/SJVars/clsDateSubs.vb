''' <summary>
''' Date helpers. The program only hands this object to cLang.SpacejockFormsToTemplate, which
''' takes this library's own forms (the date and time picker) from its assembly.
''' </summary>
Public Class clsDateSubs
End Class
