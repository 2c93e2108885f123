Imports Xunit

' A modal dialog that ends itself gives the window underneath back to the user.
Public Class ModalDialogTests

    <Fact>
    Public Sub MainWindowTakesInputAgainAfterTheCharacterEditorIsAnsweredOK()
        Using Program As New ProgramWindow(MakeNovel())
            Program.Answer(Of yWriter6.frmEditCharacter)(Sub(f) ProgramWindow.Press(f, "OK"))
            Program.Main.AddNewCharToolStripMenuItem.PerformClick()
            Assert.Equal(3, Program.Project.CharCount)
            Assert.True(Program.Main.Enabled)
        End Using
    End Sub
End Class
