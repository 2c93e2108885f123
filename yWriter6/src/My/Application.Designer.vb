Namespace My
    ' The application framework's start: frmMain is the main form, and the program ends when it closes.
    Partial Friend Class MyApplication
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
            ' An exception that a handler leaves unhandled is shown, and the program goes on unless
            ' the user quits, which closes the windows and ends the process, as the framework does on
            ' Windows (Mono would end the program).
            AddHandler Global.System.Windows.Forms.Application.ThreadException,
                Sub(sender, e)
                    Using Dialog As New Global.System.Windows.Forms.ThreadExceptionDialog(e.Exception)
                        If Dialog.ShowDialog() = Global.System.Windows.Forms.DialogResult.Abort Then Global.System.Windows.Forms.Application.Exit() : Global.System.Environment.Exit(0)
                    End Using
                End Sub
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.yWriter6.frmMain
        End Sub
    End Class
End Namespace
