Option Explicit On
Option Strict On
Imports System.Resources
Public Module modGlobals
	'Paste the functions and globals from your modGlobals into this one or enable this one
	' and disable your modGlobalsincluded in the project file.
	Public Const NOT_FOUND As Integer = -1
	Public Const NoID As Integer = -1
	Public GetCurrentMethod As String = "Function"
	Public [Err] As String = ""
	Public vbTab As Char = Chr(9)
	Public vbCrlf As String = Chr(13) & Chr(10)
	Public vbCr As Char = Chr(13)
	Public vbLf As String = Chr(10)
	''' <summary>
	''' Holds a single NUL character, not an empty string.
	''' </summary>
	Public vbNullString As String = Chr(0)

	''' <summary>
	''' Return the proper directory separator character
	''' </summary>
	Public Function SEPCHAR() As String
		' Path.Combine inserts the platform separator between the parts, so "1\2" means backslash.
		If IO.Path.Combine("1", "2").Contains("\") Then
			Return "\"
		End If
		Return "/"
	End Function
End Module
