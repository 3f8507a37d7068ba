Imports WMPLib

''' <summary>
''' Player window. Its timer acts once for each minute of the clock: it rings today's bells, plays
''' break music inside the break window, takes one holiday step and powers the computer off.
''' </summary>
Public Class VbfrmBoYingZhuShou
    Private Sub VbfrmBoYingZhuShou_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Randomize()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If CInt(Format(Now, "HHmm")) = NowTimeed Then Exit Sub
        NowTimeed = CInt(Format(Now, "HHmm"))
        '换天：重新加载今天的铃声
        If BjToday <> CInt(Format(Now, "yyyyMMdd")) Then
            HsAddDayTo() : ResetTimerSlots() : ComputeWeekNumber() : HsAddPlayTime() : szTimered = 0
            HsStarMeunSet("AutoClose")
        End If
        HsJianGeToDo()
        ' Bells whose time has passed are skipped; a 0 entry waits while the bell before it plays.
        ' The list ends at the first slot with time 0 and no path.
        Do While szTimered < 99 AndAlso szPath(szTimered) <> "" AndAlso szTimer(szTimered) < NowTimeed AndAlso Not (szTimer(szTimered) = 0 AndAlso AxMediaP.playState = WMPPlayState.Playing)
            szTimered += 1
        Loop
        If szTimer(szTimered) = NowTimeed AndAlso szPath(szTimered) <> "" Then
            AxMediaP.URL = szPath(szTimered) : szTimered += 1
        End If
        '课间播放：不在时段内时找当前的时段
        If NowTimeed < StarTTime OrElse NowTimeed >= EndKxTime Then HsAddKxPlay()
        If AxMediaP.playState <> WMPPlayState.Playing Then HsPlayIdle()
        '播完关机：只执行一次
        If 播完关机ToolStripMenuItem.Checked AndAlso AutoChoseTime <> 0 AndAlso NowTimeed >= AutoChoseTime Then
            AutoChoseTime = 0
            Process.Start("shutdown", "-s -t 60")
        End If
    End Sub

    Private Sub AxMediaP_PlayStateChange(sender As Object, e As EventArgs) Handles AxMediaP.PlayStateChange
        If AxMediaP.playState = WMPPlayState.MediaEnded Then HsPlayIdle()
    End Sub

    '播放器空闲时：0表示上一曲之后播放；课间播放时段内随机播放一首
    Private Sub HsPlayIdle()
        If szTimer(szTimered) = 0 AndAlso szPath(szTimered) <> "" Then
            AxMediaP.URL = szPath(szTimered) : szTimered += 1
        ElseIf NowTimeed >= StarTTime AndAlso NowTimeed < EndKxTime AndAlso szKxPlay(0) <> "" Then
            AxMediaP.URL = szKxPlay(CInt(Int(Rnd() * (szPlayNum + 1))))
        End If
    End Sub

    Private Sub 播完关机ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 播完关机ToolStripMenuItem.Click
        HsStarMeunSet("EndToCloseCoputer")
    End Sub
End Class
