''' <summary>
''' What the version-2 reader shares with its callers.
''' </summary>
Public Module modCommon
    ''' <summary>
    ''' Starts each version-2 scene in a text.
    ''' </summary>
    Public Const SCENE_MARKER As String = "<@@@>"
    ''' <summary>
    ''' Stands for a title or description that the scene does not have.
    ''' </summary>
    Public Const NONE As String = "N/A"
End Module
