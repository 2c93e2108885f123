' Declares a shared interface for records with identity, title, sort order, tags, alternate names,
' image, description and notes. It also covers tag filtering, saving, clearing, and reading and
' writing the base fields as XML.
Namespace XMLClasses
    Public Interface clsBaseIface

#Region "Enum"


#End Region

#Region "Properties"

        Property ID As Integer
        Property Title As String
        Property Unused As Boolean
        Property Tags As String
        Property SortOrder As Integer
        Property AKA As String
        Property ImageFile As String
        Property DescText As String
        Property Notes As String

        ReadOnly Property AKAArray As String()
        ReadOnly Property SplitTags As String()

        Function HasNote() As Boolean
#End Region

#Region "Methods"
        Function PassesTagFilter(TagFilter As String) As Boolean

        Sub TriggerSaveEvent()
        Sub Save()

        ''' <summary>
        ''' Writing the base data produces a String, while reading takes a String and returns a
        ''' Boolean result.
        ''' </summary>
        Function BaseDataAsXML() As String
        Function BaseCreateFromXML(XMLData As String) As Boolean

        Sub BaseClear()

#End Region


    End Interface
End Namespace
