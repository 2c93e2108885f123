Imports SJVars
Imports BelroZa.XMLClasses

Public Class clsExport
    Inherits clsBase

#Region "Constant Definitions"
    Public Const ObjectName As String = "Export"
#End Region

#Region "Class functions"
    Public Sub Clear()
        BaseClear()
    End Sub

    ''' <summary>
    ''' Kept in the base DescText field (ImageFile holds the ebook profile name). The setter stores
    ''' the value after FileWithoutExt and FileOnly, so the getter returns that processed value
    ''' rather than what was set.
    ''' </summary>
    Public Property Filename As String
        Get
            Filename = DescText
        End Get
        Set(value As String)
            DescText = clsShared.cFile.FileOnly(clsShared.cFile.FileWithoutExt(value))
        End Set
    End Property

    ''' <summary>
    ''' Kept in the base AKA slot. The getter reads the field mvarAKA directly, while the setter
    ''' goes through the AKA property.
    ''' </summary>
    Public Property ChIDsSemiColonSeparated As String
        Get
            ChIDsSemiColonSeparated = mvarAKA
        End Get
        Set(value As String)
            AKA = value
        End Set
    End Property


    ''' <summary>
    ''' Wrapped in PROJECTEXP tags, which is the tag clsExports.CreateFromXML looks for. Returns ""
    ''' on an exception.
    ''' </summary>
    Public Function DataAsXML() As String
        DataAsXML = ""
        Try
            Dim SBP As New System.Text.StringBuilder

            SBP.AppendLine(vbTab & "<PROJECTEXP>")
            SBP.Append(BaseDataAsXML)

            SBP.AppendLine(vbTab & "</PROJECTEXP>")
            DataAsXML = SBP.ToString()
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

    Public Function CreateFromXML(XMLData As String) As Boolean
        CreateFromXML = False
        Try
            Clear()
            CreateFromXML = BaseCreateFromXML(XMLData)

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

#End Region

End Class
