''' <summary>
''' About window of the program.
''' </summary>
Public Class VbfrmAboutForm
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Close()
    End Sub
End Class
