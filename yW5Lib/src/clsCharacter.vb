' Holds one character: a full name, major flag, biography and goals text, plus scene and word
' count fields, on top of the shared fields managed by the base class. Only the name, flag and two
' text fields take part in the XML round trip; the four count fields are neither written, read nor
' reset by Clear, so they hold whatever a caller last assigned. CreateFromXML clears first, lets
' the base parse its part, then reads this class's own elements.
Option Strict On
Option Explicit On

Imports yW2Lib
Imports yW3Lib
Imports SJVars

Public Class clsCharacter
    Inherits BelroZa.XMLClasses.clsBase

    Public Const ObjectName As String = "Character"

    Private mvarFullName As String = ""
    Private mvarMajor As Boolean
    Private mvarBio As String = "" 'CDATA
    Private mvarGoals As String = "" 'CDATA
    ''' <summary>
    ''' The count fields have no logic in this class; their values come entirely from callers.
    ''' </summary>
    Private mvarVPSceneCount As Integer
    Private mvarSceneCount As Integer
    Private mvarWordCount As Integer
    Private mvarVPSceneCountUnused As Integer

    Public AddedToProject As Boolean

    Public Property Major() As Boolean
        Get
            Return Me.mvarMajor
        End Get
        Set(ByVal Value As Boolean)
            Me.mvarMajor = Value
        End Set
    End Property
    Public Property SceneCount() As Integer
        Get
            Return Me.mvarSceneCount
        End Get
        Set(ByVal Value As Integer)
            Me.mvarSceneCount = Value
        End Set
    End Property
    Public Property VPSceneCount() As Integer
        Get
            Return Me.mvarVPSceneCount
        End Get
        Set(ByVal Value As Integer)
            Me.mvarVPSceneCount = Value
        End Set
    End Property
    Public Property VPSceneCountUnused() As Integer
        Get
            Return Me.mvarVPSceneCountUnused
        End Get
        Set(ByVal Value As Integer)
            Me.mvarVPSceneCountUnused = Value
        End Set
    End Property

    Public Property WordCount() As Integer
        Get
            Return Me.mvarWordCount
        End Get
        Set(ByVal Value As Integer)
            Me.mvarWordCount = Value
        End Set
    End Property

    Public Property Bio() As String
        Get
            Return Me.mvarBio
        End Get
        Set(ByVal Value As String)
            Me.mvarBio = Value
        End Set
    End Property
    Public Property Goals() As String
        Get
            Return Me.mvarGoals
        End Get
        Set(ByVal Value As String)
            Me.mvarGoals = Value
        End Set
    End Property
    Public Property FullName() As String
        Get
            Return Me.mvarFullName
        End Get
        Set(ByVal Value As String)
            Me.mvarFullName = Value
        End Set
    End Property

    ''' <summary>
    ''' Resets only the serialized fields; the count fields and AddedToProject keep their values.
    ''' </summary>
    Public Sub Clear()

        MyBase.BaseClear()

        mvarBio = ""
        mvarGoals = ""
        mvarMajor = False
        mvarFullName = ""
    End Sub

    Public Function DataAsXML() As String

        Try

            Dim strBuff As String
            Dim SB As New System.Text.StringBuilder
            Dim sbIdent As String = vbTab & vbTab

            SB.AppendLine(vbTab & "<CHARACTER>")
            SB.Append(BaseDataAsXML)
            ' Text fields are written as CDATA and only when non-empty, and Major only when True,
            ' so a character with default values produces only the base fields.
            If mvarBio.Length > 0 Then
                strBuff = sbIdent & cXml.EncloseCData(mvarBio, "<Bio>", "</Bio>")
                SB.AppendLine(strBuff)
            End If
            If mvarGoals.Length > 0 Then
                strBuff = sbIdent & cXml.EncloseCData(mvarGoals, "<Goals>", "</Goals>")
                SB.AppendLine(strBuff)
            End If
            If mvarFullName.Length > 0 Then
                strBuff = sbIdent & cXml.EncloseCData(mvarFullName, "<FullName>", "</FullName>")
                SB.AppendLine(strBuff)
            End If
            If mvarMajor Then
                strBuff = sbIdent & cXml.EncloseBool(mvarMajor, "<Major>", "</Major>")
                SB.AppendLine(strBuff)
            End If

            SB.AppendLine(vbTab & "</CHARACTER>")

            Return SB.ToString()

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            ' Returns an empty string on failure instead of a partial element.
            Return ""
        End Try

    End Function

    Public Function CreateFromXML(ByVal XMLData As String) As Boolean

        CreateFromXML = False

        Try
            Me.Clear()
            ' If the base rejects the XML, the method returns False and the object stays cleared.
            If MyBase.BaseCreateFromXML(XMLData) Then

                mvarMajor = cXml.ExtractBool(XMLData, "<Major>", "</Major>")
                mvarFullName = cXml.ExtractCData(XMLData, "<FullName>", "</FullName>")

                mvarBio = cXml.ExtractCData(XMLData, "<Bio>", "</Bio>")
                mvarGoals = cXml.ExtractCData(XMLData, "<Goals>", "</Goals>")
                ' The base parse fills mvarAKA; only when that is blank is the AlternateNames
                ' element read as a fallback, so a non-blank base value wins.
                If mvarAKA.Trim = "" Then
                    mvarAKA = cXml.ExtractCData(XMLData, "<AlternateNames>", "</AlternateNames>")
                End If

                CreateFromXML = True
            End If
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try


    End Function

End Class
