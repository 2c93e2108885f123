Imports System.Text.RegularExpressions

''' <summary>
''' The program's shared services, one object each, reached as clsShared.cX or bare cX.
''' </summary>
Public Module clsShared
    Public cLog As New Lorbeto.clsLog
    Public cSettings As New Lorbeto.clsSettings(cLog)
    Public cLang As New Lorbeto.clsLang(cLog, cSettings)
    Public cFile As New clsFile
    Public cFileSel As New clsFileSelect
    Public cHtml As New clsHtml
    Public cText As New clsText
    Public cSubs As New clsSubs
    Public cWWW As New clsWWW
    Public cGetDate As New clsGetDate
    Public cGetTime As New clsGetTime
    Public cFormFont As New clsFormFont
    Public cFonts As New clsFonts
    Public cMenuSubs As New clsMenuSubs
    Public cCombo As New clsCombo
    Public cCol As New Lorbeto.clsCollections(cLog)
    Public cOSInfo As New clsOSInfo
    Public cSounds As New clsSounds
    Public cSpecialFolders As New clsSpecialFolders
    Public cShowError As New clsShowError
    Public cHelp As New clsHelp
    Public cDateSubs As New clsDateSubs
    Public cReg As New clsReg
    Public cDecrypt As New clsDecrypt

    ''' <summary>
    ''' Counts the words of the text into Words: one clsWordCount per word in lower case, keyed
    ''' by it, its Count raised by each further call.
    ''' </summary>
    Public Sub BreakAndHash(ByVal Words As Collection, ByVal Text As String)
        For Each Found As Match In Regex.Matches(Text, "[\p{L}\p{N}]+(?:['’][\p{L}\p{N}]+)*")
            Dim Key As String = Found.Value.ToLower
            If Words.Contains(Key) Then
                CType(Words(Key), clsWordCount).Count += 1
            Else
                Words.Add(New clsWordCount With {.Word = Key, .Count = 1}, Key)
            End If
        Next
    End Sub
End Module
