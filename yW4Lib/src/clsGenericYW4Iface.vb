''' <summary>
''' Contract for items that carry an integer ID and a title.
''' </summary>
Public Interface clsGenericYW4Iface
    Property ID() As Integer
    Property Title() As String
End Interface
