Imports System.Reflection
Imports SJVars
Imports Spacejock

''' <summary>
''' Holds the spell checker shared across the application.
''' </summary>
Public Module modSJ

    Public cSpell As New SJSpell.clsSpell

End Module
