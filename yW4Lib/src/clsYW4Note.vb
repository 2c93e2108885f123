''' <summary>
''' One project note from the older project format: the fields of an item record, read the same way.
''' </summary>
Public Class clsYW4Note
    Inherits clsYW4Item
End Class
