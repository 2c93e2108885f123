' Exposes a single spell-checker instance, created once and shared program-wide.
Imports System.Reflection
Imports SJVars
Imports Lorbeto

Public Module modSJ

    Public cSpell As New SJSpell.clsSpell

End Module
