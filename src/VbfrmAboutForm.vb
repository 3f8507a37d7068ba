''' <summary>
''' About window of the program.
''' </summary>
Public Class VbfrmAboutForm
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Close()
    End Sub
End Class
