' Shared constants for type limits, file names, image patterns and the default editor font, plus
' three file-name fields.
Option Explicit On

Public Module modConstants
    Public Const MAXTYPES As Integer = 7
    Public Const MAXPROBLEMWORDS As Integer = 30
	Public Const Default_Latex_File As String = "LaTeXDefaultHeader.txt"
	Public Const ImageExtensions As String = "*.jpg;*.gif;*.bmp;*.png"
	Public Const DEFAULT_EDITOR_FONT As String = "Segoe UI"
	Public Const DEFAULT_EDITOR_FONT_SIZE As Single = 10

	Public Const ZIPPED_SCENES_FILENAME As String = "SequentialSceneBackups.zip"

	''' <summary>
	''' Unlike the constants above, these are writable and start empty.
	''' </summary>
	Public SETTINGS_FILE As String = ""
	Public SERVERS_FILE As String = ""
	Public GLOBALS_FILE As String = ""
End Module
