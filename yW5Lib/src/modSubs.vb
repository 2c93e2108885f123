''' <summary>
''' Builds the RTF5 scene folder path under a project folder, and an XML declaration that names the
''' default system encoding by its body name.
''' </summary>
Public Module modSubs

    Public Function RTFPathV5(ByVal ProjectPath As String) As String
        Dim res As String = IO.Path.Combine(ProjectPath, "RTF5")
        Return res
    End Function

    Public ReadOnly Property XMLHeaderV5 As String
        Get
            Dim res As String
            Dim EncodingName As String = System.Text.Encoding.Default.BodyName
            res = "<?xml version=""1.0"" encoding=""" & EncodingName & """?>"
            Return res
        End Get
    End Property

End Module
