' Stand-in for the holiday web service (http://api.goseek.cn/Tools/holiday?date=yyyyMMdd) that the
' program asks through its web browsers, which can't be had here. It listens on 127.0.0.1 only and
' is reached through the setting http_proxy=http://127.0.0.1:PORT. It answers each date with
' {"code":10000,"data":N}: N is 1 for a Saturday or Sunday, 3 for a date given on its command line,
' else 0.
' Usage: HolidayServer PORT [yyyyMMdd ...]

Public Module HolidayServer
    Public Sub Main(ByVal args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New IO.StreamReader(stream, Text.Encoding.ASCII)
                Dim requestLine As String = reader.ReadLine()
                ' The headers are read to their end before the answer is sent.
                Do While reader.ReadLine() <> ""
                Loop
                Dim body As String = "{""code"":10000,""data"":" & DayCode(requestLine, args) & "}"
                Dim reply As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Type: application/json" & vbCrLf &
                    "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & body)
                stream.Write(reply, 0, reply.Length)
            End Using
        Loop
    End Sub

    Private Function DayCode(ByVal requestLine As String, ByVal args As String()) As Integer
        Dim at As Integer = requestLine.IndexOf("date=")
        If at < 0 OrElse requestLine.Length < at + 13 Then Return 0
        Dim day As String = requestLine.Substring(at + 5, 8)
        If Array.IndexOf(args, day, 1) > 0 Then Return 3
        Dim dayOfWeek As DayOfWeek = Date.ParseExact(day, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture).DayOfWeek
        If dayOfWeek = DayOfWeek.Saturday OrElse dayOfWeek = DayOfWeek.Sunday Then Return 1
        Return 0
    End Function
End Module
