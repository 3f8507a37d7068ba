''' <summary>
''' The player's tick, as the timer of the shown player window runs it. Each test lets the next tick
''' act by setting NowTimeed to -1, as a new minute of the clock does.
''' </summary>
Public Class PlayerTests
    Private Shared Function StartPlayer() As VbfrmBoYingZhuShou
        ' The player tests share module state, so each one clears it before setting its own bells.
        ResetState()
        ' A minute about to end is waited out, so the tick sees the minute the test set.
        If Now.Second > 54 Then Threading.Thread.Sleep((61 - Now.Second) * 1000)
        NowTimeed = -1
        Return MyProject.Forms.VbfrmBoYingZhuShou
    End Function

    Private Shared Function ThisMinute() As Integer
        ' Gives the clock as an HHmm integer, such as 14:05 giving 1405, the form szTimer holds.
        Return CInt(Format(Now, "HHmm"))
    End Function

    <Fact>
    Public Sub BellDueThisMinutePlays()
        Run(Sub()
                Dim player As VbfrmBoYingZhuShou = StartPlayer()
                ' Slot 0's minute has already passed, so only slot 1 plays, and szTimered then
                ' reads 2.
                szTimer(0) = ThisMinute() - 1 : szPath(0) = "过去.mp3"
                szTimer(1) = ThisMinute() : szPath(1) = "上课.mp3"
                player.Show()
                WaitFor(Function() player.AxMediaP.URL <> "")
                Assert.Equal("上课.mp3", player.AxMediaP.URL)
                Assert.Equal(2, szTimered)
            End Sub)
    End Sub

    <Fact>
    Public Sub EntryWithTimeZeroFollowsTheBellBefore()
        Run(Sub()
                Dim player As VbfrmBoYingZhuShou = StartPlayer()
                szTimer(0) = ThisMinute() : szPath(0) = "上课.mp3"
                ' A time of 0 chains this entry after slot 0. Once the player reports that 上课.mp3
                ' has ended, 音乐.mp3 is expected to start.
                szTimer(1) = 0 : szPath(1) = "音乐.mp3"
                player.Show()
                WaitFor(Function() player.AxMediaP.URL <> "")
                Assert.Equal("上课.mp3", player.AxMediaP.URL)
                WaitFor(Function() player.AxMediaP.URL = "音乐.mp3")
                Assert.Equal(2, szTimered)
            End Sub)
    End Sub

    <Fact>
    Public Sub BreakMusicPlaysInsideTheBreakWindow()
        Run(Sub()
                Dim player As VbfrmBoYingZhuShou = StartPlayer()
                ' A window from 0 to 2400 covers the whole day. szPlayNum holds the last filled
                ' index, 1 for two files, and either file may be picked.
                StarTTime = 0 : EndKxTime = 2400
                szKxPlay(0) = "一.mp3" : szKxPlay(1) = "二.mp3" : szPlayNum = 1
                player.Show()
                WaitFor(Function() player.AxMediaP.URL <> "")
                Assert.Contains(player.AxMediaP.URL, {"一.mp3", "二.mp3"})
            End Sub)
    End Sub

    <Fact>
    Public Sub ShutdownRunsAtThePowerOffTime()
        Run(Sub()
                Dim folder As String = NewFolder()
                Dim record As String = IO.Path.Combine(folder, "args")
                ' A fake shutdown script, placed first on PATH, records the arguments the player
                ' passes to it.
                IO.File.WriteAllText(IO.Path.Combine(folder, "shutdown"), "#!/bin/sh" & vbLf & "echo ""$@"" > '" & record & "'" & vbLf)
                Process.Start("chmod", "+x " & folder & "/shutdown").WaitForExit()
                Dim path As String = Environment.GetEnvironmentVariable("PATH")
                Environment.SetEnvironmentVariable("PATH", folder & ":" & path)
                Try
                    Dim player As VbfrmBoYingZhuShou = StartPlayer()
                    player.播完关机ToolStripMenuItem.Checked = True
                    ' Math.Max keeps the time above 0, because an AutoChoseTime of 0 means
                    ' power-off is not set. That case would arise at 00:00.
                    AutoChoseTime = Math.Max(1, ThisMinute())
                    player.Show()
                    WaitFor(Function() IO.File.Exists(record) AndAlso IO.File.ReadAllText(record) <> "")
                    Assert.Equal("-s -t 60", IO.File.ReadAllText(record).Trim())
                    ' After running shutdown, the player clears the time back to 0.
                    Assert.Equal(0, AutoChoseTime)
                Finally
                    Environment.SetEnvironmentVariable("PATH", path)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' The holiday stand-in answers on the port that http_proxy names; yesterday and tomorrow are
    ''' named on its command line (days off), today is a day off only on a weekend.
    ''' </summary>
    <Fact>
    Public Sub HolidayStepsReadTheThreeDaysAndADayOffTomorrowRewritesTheEarlyDay()
        ' The holiday server listens on the port that http_proxy names, so the player's fetches
        ' reach it.
        Dim port As String = CStr(New Uri(Environment.GetEnvironmentVariable("http_proxy")).Port)
        Dim server As New Threading.Thread(
            Sub()
                Try
                    ' Yesterday and tomorrow are named on the command line, so the server answers
                    ' them with data 3.
                    HolidayServer.Main({port, Format(Now.AddDays(-1), "yyyyMMdd"), Format(Now.AddDays(1), "yyyyMMdd")})
                Catch ex As Net.Sockets.SocketException
                End Try
            End Sub) With {.IsBackground = True}
        server.Start()
        Run(Sub()
                Dim folder As String = NewFolder()
                Dim daily As String = IO.Path.Combine(folder, "每天.fls"), early As String = IO.Path.Combine(folder, "提前.fls")
                SaveList(daily, {"0800", "第一节", "上课.mp3"})
                SaveList(early, {"0730", "第一节", "上课.mp3"})
                SaveSettings(daily, "", early, "星期五")
                Dim player As VbfrmBoYingZhuShou = StartPlayer()
                ComputeWeekNumber()
                player.Show()

                ' Each loop turn forces one tick by resetting NowTimeed, then waits for the tick
                ' to set it again. Four ticks give the holiday steps time to run.
                For minute As Integer = 1 To 4
                    NowTimeed = -1
                    WaitFor(Function() NowTimeed <> -1)
                Next

                ' A weekend answer (data 1) and a named day (data 3) both read as 2, a day off. A
                ' plain day (data 0) reads as 1.
                Dim expectedToday As Integer = If(Today.DayOfWeek = DayOfWeek.Saturday OrElse Today.DayOfWeek = DayOfWeek.Sunday, 2, 1)
                Assert.Equal({2, expectedToday, 2}, {YesterdayIs, TodayIs, TomorrowIs})
                ' The three days are packed as hundreds, tens and units. For a plain today this
                ' gives 2, 1, 2, which makes 212.
                Assert.Equal(200 + expectedToday * 10 + 2, BjThreeDay)
                ' Tomorrow is a day off, so the early day is rewritten to today's digit, with
                ' Sunday as 7.
                Assert.Equal(CStr(If(Today.DayOfWeek = DayOfWeek.Sunday, 7, CInt(Today.DayOfWeek))), HsGetvbProSet("ZmTime"))
                Assert.Equal(early, HsGetvbProSet("ZmFleName"))
            End Sub)
    End Sub
End Class
