' Opening and closing tag pairs for the project-note and word-count XML sections, each as a single
' item and as a set.
Imports BelroZa.XMLClasses

Module modConstXML
    Public Const XMLOpenNoteTag As String = "<PROJECTNOTE>"
    Public Const XMLCloseNoteTag As String = "</PROJECTNOTE>"

    Public Const XMLOpenNoteSetTag As String = "<PROJECTNOTES>"
    Public Const XMLCloseNoteSetTag As String = "</PROJECTNOTES>"

    Public Const XMLOpenWCTag As String = "<WC>"
    Public Const XMLCloseWCTag As String = "</WC>"

    ''' <summary>
    ''' Unlike the other tags, this pair is mixed-case rather than all uppercase.
    ''' </summary>
    Public Const XMLOpenWCSetTag As String = "<WCLog>"
    Public Const XMLCloseWCSetTag As String = "</WCLog>"

End Module
