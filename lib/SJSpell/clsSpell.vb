Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports SJVars.clsShared

''' <summary>
''' Spell checker. The dictionaries are plain word lists (such as the 12dicts lists) in the
''' dictionary folder and below it: files ending .txt or .dic, or with no extension. Every word in
''' them counts as correct, case ignored. The custom dictionary is one more such list there.
''' </summary>
Public Class clsSpell
    Private Const CUSTOM_DICT As String = "Custom.dic"

    ''' <summary>
    ''' A word: letters, joined inside it by what is neither a space nor one of the punctuation
    ''' characters of the editor settings (PunctuationChars), as the apostrophe in "don't". The
    ''' punctuation characters are not seen by the spell checker.
    ''' </summary>
    Private Shared Function WordPattern() As Regex
        Dim Punctuation As String = cSettings.sGet("PunctuationChars", "!,.:;{}[]\|~`@#$%^&*()_+-=<>?/¿¡‘’")
        Return New Regex("\p{L}+(?:[^\s\p{L}" & String.Concat(Punctuation.Select(Function(c) "\u" & AscW(c).ToString("X4"))) & "]+\p{L}+)*")
    End Function

    Private mvarFolder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dict")
    Private Words As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Public Sub OverridePath(ByVal Folder As String)
        mvarFolder = Folder
    End Sub

    Public ReadOnly Property DictionaryFolder As String
        Get
            Return mvarFolder
        End Get
    End Property

    Public ReadOnly Property DictAvailable As Boolean
        Get
            Return Words.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Loads the words of every dictionary in the folder. True when any were found.
    ''' </summary>
    Public Function InitDict() As Boolean
        Dim Loaded As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Try
            Dim Pattern As Regex = WordPattern()
            If Directory.Exists(mvarFolder) Then
                For Each f As String In Directory.GetFiles(mvarFolder, "*", SearchOption.AllDirectories)
                    Select Case Path.GetExtension(f).ToLowerInvariant()
                        Case "", ".txt", ".dic"
                            For Each m As Match In Pattern.Matches(File.ReadAllText(f))
                                Loaded.Add(m.Value.Replace("’", "'"))
                            Next
                    End Select
                Next
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
        Words = Loaded
        Return DictAvailable
    End Function

    ''' <summary>
    ''' Colours the text of the box KnownColour and each word that the dictionaries don't hold
    ''' SpellingColour. Does nothing while no dictionary is loaded.
    ''' </summary>
    Public Sub SpellCheckRichText(ByVal Box As RichTextBox, ByVal KnownColour As Color, ByVal SpellingColour As Color)
        If Not DictAvailable Then Exit Sub
        Box.Select(0, Box.TextLength)
        Box.SelectionColor = KnownColour
        For Each m As Match In WordPattern().Matches(Box.Text)
            If Not Words.Contains(m.Value.Replace("’", "'")) Then
                Box.Select(m.Index, m.Length)
                Box.SelectionColor = SpellingColour
            End If
        Next
        Box.Select(0, 0)
    End Sub

    ''' <summary>
    ''' Adds the word to the custom dictionary file in the dictionary folder and to the words
    ''' loaded.
    ''' </summary>
    Public Sub AddWordToCustomDict(ByVal Word As String)
        If Word = "" Then Exit Sub
        Directory.CreateDirectory(mvarFolder)
        File.AppendAllText(Path.Combine(mvarFolder, CUSTOM_DICT), Word & Environment.NewLine)
        Words.Add(Word)
    End Sub

    ''' <summary>
    ''' Strips what is not a letter or digit from both ends of the word.
    ''' </summary>
    Public Sub CleanPunctuation(ByRef Word As String)
        Dim First As Integer = 0, Last As Integer = Word.Length - 1
        While First <= Last AndAlso Not Char.IsLetterOrDigit(Word(First))
            First += 1
        End While
        While Last >= First AndAlso Not Char.IsLetterOrDigit(Word(Last))
            Last -= 1
        End While
        Word = Word.Substring(First, Last - First + 1)
    End Sub

End Class
