' STAND-IN for the registration dialog of the program's registration check. The check's algorithm
' is not part of this code and is not rebuilt: this dialog only takes a name and a serial and stores
' them, as typed, in the RegName and RegSer settings. Nothing it stores ever passes the check.
' Compiled into lib/Lorbeto (see Lorbeto.vbproj).
Imports System.Windows.Forms

Public Class frmReg
    Inherits Form

    Public Sub New(ByVal Log As clsLog, ByVal Settings As clsSettings, ByVal ProductCode As String, ByVal ProgName As String)
        SetupDialog(Me, "Register " & ProgName, 360, 120)
        AddControl(Of Label)(Me, "Name:", 20, 18)
        Dim txtName As TextBox = AddControl(Of TextBox)(Me, CStr(Settings.sGet("RegName", "")), 100, 15, 240)
        AddControl(Of Label)(Me, "Serial (" & ProductCode & "):", 20, 48)
        Dim txtSerial As TextBox = AddControl(Of TextBox)(Me, CStr(Settings.sGet("RegSer", "")), 100, 45, 240)
        AcceptButton = AddButton(Me, "OK", 130, 85, DialogResult.OK)
        CancelButton = AddButton(Me, "Cancel", 240, 85, DialogResult.Cancel)
        AddHandler CType(AcceptButton, Button).Click,
            Sub()
                Settings.sSet("RegName", txtName.Text.Trim)
                Settings.sSet("RegSer", txtSerial.Text.Trim)
                Log.AddAction("Registration details stored for " & ProgName)
            End Sub
    End Sub
End Class
