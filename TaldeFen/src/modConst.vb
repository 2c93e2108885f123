''' <summary>
''' Holds shared string constants naming mail header fields for message state and reply threading,
''' so code that reads or writes those headers uses one spelling of each.
''' </summary>
Module modConst

    '   Constants
    Public Const YMAILREPLIEDHEADER As String = "X-Message-Replied"
    Public Const YMAILREADHEADER As String = "X-Message-Read"
    Public Const YMAILTAGSHEADER As String = "X-Message-Tags"
    Public Const YMAILPRIORITYHEADER As String = "X-Message-HighPriority"
    Public Const YMAILRCVDATEHEADER As String = "X-Receive-Date"
    Public Const INREPLYTOHEADER As String = "In-Reply-To"


End Module
