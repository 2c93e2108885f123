' Asks whether printed output should include scene details.
Option Explicit On

Imports SJVars

Module modPrinterSubs

    Function AskIfSceneTextOnly() As Boolean

        If cLang.TransMsgBox("Do you want to include scene summaries and other details?@1@(This is ideal for editing)",
                             MsgBoxStyle.YesNo, "", New String() {vbCrLf}) = MsgBoxResult.Yes Then
            Return False
        Else
            Return True

        End If


    End Function

End Module
