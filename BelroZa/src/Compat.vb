' Supplies classic Visual Basic string, conversion and message-box functions built on .NET String
' and Convert members. Mid and Instr use 1-based positions, while InstrRev returns the 0-based
' index from LastIndexOf, with -1 for not found. The shorter Instr and Replace overloads forward
' to their full overloads with default arguments. The MsgBox overloads display nothing; they log
' through cLog and report Ok.
Option Explicit On
Option Strict On
Imports Logging

Module Compat
	Public Enum MsgBoxStyle As Integer
		OkOnly = 13
		OkCancel = 12
		AbortRetryIgnore = 0
		YesNoCancel = 18
		YesNo = 17
		RetryCancel = 15
		Information = 7
		Exclamation = 6
		Critical = 2
		Question = 14
		DefaultButton1 = 3
		DefaultButton2 = 4
		DefaultButton3 = 5
		ApplicationModal = 1
		SystemModal = 16
		MsgBoxHelp = 8
		MsgBoxRight = 9
		MsgBoxRtlReading = 10
		MsgBoxSetForeground = 11
	End Enum

	''' <summary>
	''' Instr maps Binary to an ordinal comparison and Text to a case-insensitive ordinal
	''' comparison.
	''' </summary>
	Public Enum CompareMethod As Integer
		Binary = 0
		Text = 1
	End Enum

	Public Enum MsgBoxResult As Integer
		Abort = 0
		Cancel = 1
		Ignore = 2
		No = 3
		Ok = 4
		Retry = 5
		Yes = 6
	End Enum

	''' <summary>
	''' Specifies what the string delimiter is
	''' </summary>
	Public Function Split(ByVal String1 As String, ByVal String2 As String) As String()
		' Empty pieces are dropped, so splitting "a,,b" on "," gives two entries, "a" and "b".
		Return String1.Split(New String() {String2}, StringSplitOptions.RemoveEmptyEntries)
	End Function

	Public Function Join(Array As String(), Sep As String) As String
		Dim SB As New System.Text.StringBuilder

		For Each String1 As String In Array
			' The separator follows every element, including the last: joining "a" and "b" with
			' "," gives "a,b,".
			SB.Append(String1 & Sep)
		Next
		Return SB.ToString
	End Function
	''' <summary>
	''' Returns the length of a string
	''' </summary>
	Public Function Len(ByVal String1 As String) As Integer
		Return String1.Length
	End Function
	Public Function Left(ByVal String1 As String, ByVal Length As Integer) As String
		' Throws if Length is larger than the string.
		Return String1.Substring(0, Length)
	End Function
	Public Function Mid(ByVal String1 As String, ByVal Index As Integer) As String
		' The index is 1-based: Mid("hello", 2) gives "ello", and Mid("hello", 2, 3) gives "ell".
		Return String1.Substring(Index - 1)
	End Function
	''' <summary>
	''' String version of Mid
	''' </summary>
	Public Function Mid(ByVal String1 As String, ByVal Index As Integer, ByVal Len As Integer) As String
		Return String1.Substring(Index - 1, Len)
	End Function
	Public Function Instr(ByVal String1 As String, ByVal String2 As String) As Integer
		Dim CompareMethod As Compat.CompareMethod = Compat.CompareMethod.Text
		' The two-argument form is case-insensitive.
		Instr = Instr(1, String1, String2, CompareMethod)

	End Function
	Public Function Instr(ByVal String1 As String, ByVal String2 As String, ByVal CompareMethod As CompareMethod) As Integer
		Instr = Instr(1, String1, String2, CompareMethod)
	End Function
	Public Function Instr(ByVal Start As Integer, ByVal String1 As String, ByVal String2 As String, ByVal CompareMethod As Compat.CompareMethod) As Integer
		Dim StringComp As StringComparison = Nothing
		Try
			If String1 Is Nothing Then
				Return 0
			End If
			If CompareMethod = Compat.CompareMethod.Binary Then
				StringComp = StringComparison.Ordinal
			Else
				StringComp = StringComparison.OrdinalIgnoreCase
			End If
			' IndexOf returns -1 when nothing is found, so adding 1 gives 0; a match at .NET index
			' 1 gives 2, as in Instr("abcb", "B").
			Instr = String1.IndexOf(String2, Start - 1, StringComp) + 1
		Catch ex As Exception
			' Any exception, such as a Start beyond the string, also yields 0.
			Instr = 0
		End Try

	End Function
	''' <summary>
	''' String to numeric
	''' </summary>
	Public Function Val(ByVal String1 As String) As Integer
		Try
			Return Convert.ToInt32(String1)
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	Public Function Chr(ByVal Value As Integer) As Char
		Try
			Return Convert.ToChar(Value)
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	Public Function InstrRev(ByVal String1 As String, ByVal String2 As String, Optional ByVal Start As Integer = -1, Optional ByVal CompareMethod As CompareMethod = CompareMethod.Binary) As Integer
		Try
			If Start > 0 Then
				' The search runs backward from position Start - 1, so a Start of 1 or more is
				' read as 1-based.
				InstrRev = String1.LastIndexOf(String2, Start - 1)
				Exit Function
			Else
				' The result stays 0-based, so InstrRev("abab", "b") gives 3.
				InstrRev = String1.LastIndexOf(String2)
			End If
		Catch ex As Exception
			' Any exception also gives -1, which matches the not-found result.
			InstrRev = -1
		End Try

	End Function

	Public Function Format(ByVal dDate As Date, ByVal FormatString As String) As String
		Return dDate.ToString(FormatString)
	End Function
	Public Function Replace(ByVal Expression As String, ByVal Find As String, ByVal Replacement As String) As String
		Return Replace(Expression, Find, Replacement, -1, -1, CompareMethod.Text)
	End Function

	Public Function Replace(ByVal Expression As String, ByVal Find As String, ByVal Replacement As String, Optional ByVal Start As Integer = -1, Optional ByVal Count As Integer = -1, Optional ByVal CompareMethod As CompareMethod = CompareMethod.Binary) As String
		' Every occurrence of Find is replaced through String.Replace.
		Return Expression.Replace(Find, Replacement)
	End Function
	''' <summary>
	''' INTEGER TO HEX STRING CONVERSION
	''' </summary>
	Public Function Hex(ByVal Value As Integer) As String
		' Uppercase digits; negative values show their two's-complement form, so 255 gives "FF"
		' and -1 gives "FFFFFFFF".
		Return Value.ToString("X")
	End Function

#Region "MsgBox Stubs"

	''' <summary>
	''' Every MsgBox overload returns Ok, so callers that check for Cancel, No or any other answer
	''' never see it.
	''' </summary>
	Function MsgBox(ByVal Msg As String) As MsgBoxResult
		cLog.AddAction("STUB FUNCTION: MsgBox", "modCompat")
		Return MsgBoxResult.Ok

	End Function

	Function MsgBox(ByVal Msg As String, ByVal MsgBoxStyle As MsgBoxStyle) As MsgBoxResult
		cLog.AddAction("STUB FUNCTION: MsgBox", "DotNetCompat")
		Return MsgBoxResult.Ok
	End Function

	Function MsgBox(ByVal Msg As String, ByVal MsgBoxStyle As MsgBoxStyle, ByVal Title As String) As MsgBoxResult
		cLog.AddAction("STUB FUNCTION: MsgBox", "DotNetCompat")
		Return MsgBoxResult.Ok
	End Function

	Function MsgBox(ByVal Msg As String, ByVal MsgBoxStyle As Int32) As MsgBoxResult
		cLog.AddAction("STUB FUNCTION: MsgBox", "DotNetCompat")
		Return MsgBoxResult.Ok
	End Function
#End Region

End Module
