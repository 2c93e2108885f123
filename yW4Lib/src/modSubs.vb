' Builds the path of the RTF subfolder inside a project folder.
Option Compare Binary
Option Explicit On
Option Infer Off
Option Strict On

Module modSubs
    Public Function RTFPathV4(ByVal ProjectPath As String) As String
        RTFPathV4 = IO.Path.Combine(ProjectPath, "RTF")
    End Function
End Module
