' Stand-in for System.Windows.Forms.WebBrowser, which has no browser engine under Mono here. It is
' compiled into the program, in its root namespace, so that the player's WebBrowser1 to 3 are of
' this type. Navigate fetches the page at once; a failed fetch leaves no text, as a browser shows.
Public Class WebBrowser
    Public Property DocumentText As String = ""

    Public Sub Navigate(ByVal url As String)
        Try
            Using client As New System.Net.WebClient()
                DocumentText = client.DownloadString(url)
            End Using
        Catch ex As System.Net.WebException
            DocumentText = ""
        End Try
    End Sub
End Class
