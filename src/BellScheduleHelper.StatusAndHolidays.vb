' Loads the bell table from the edit grid into the shared szTimer, szName and szPath arrays, shows
' the active scheme and weekend setting in the main window's status items, writes a text report of
' all settings and loaded bells, and drives holiday lookups for yesterday, today and tomorrow. The
' lookups run through three browser controls, one per day, and a response counts as loaded when
' its trimmed text is exactly 23 characters. HsAddDayTo shifts the three day flags forward once
' the date reaches the stored tomorrow. HsJianGeToDo advances one fetch per call and folds the
' flags into BjThreeDay, where 4 means unknown.
Partial Module BellScheduleHelper
    ''' <summary>
    ''' Copies each valid grid row into the shared arrays and stops at the first blank time cell. On
    ''' a bad row it resets state, recomputes the week number and play times, then reports the row
    ''' one-based, so grid row 0 is shown as row 1.
    ''' </summary>
    Public Sub HsToDoRs()
        ' Any runtime error lands at FleW, which reports illegal data and calls HsAllToReDo. This
        ' includes CInt on a non-numeric time such as "8:00".
        On Error GoTo FleW
        ResetState()
        Dim I% '每行中的各个数值
        For I = 0 To VbfrmEditTime.DataGridView1.Rows.Count - 1
            ' This tests the row at RandomCount rather than I. When that row's time is blank, the
            ' first pass labels the scheme as the temporary grid scheme and leaves before any row
            ' is stored.
            If VbfrmEditTime.DataGridView1.Rows(RandomCount).Cells("A1").Value = "" Then
                VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案(临时)：当前窗体中的铃声方案"
                Exit Sub
            Else
                ' A blank time ends the list here.
                If VbfrmEditTime.DataGridView1.Rows(I).Cells("A1").Value = "" Then Exit For
                ' A time must be exactly four characters and at most 2359 as a number. "0745"
                ' passes as 745, while "745" fails on length and "2400" fails on value.
                If CInt(VbfrmEditTime.DataGridView1.Rows(I).Cells("A1").Value) > 2359 OrElse Len(VbfrmEditTime.DataGridView1.Rows(I).Cells("A1").Value) <> 4 Then GoTo Fle00
                If VbfrmEditTime.DataGridView1.Rows(I).Cells("A3").Value = "" Then GoTo Fle01
                ' The music cell must be filled and end in mp3. The stored path is the media
                ' folder under the start-up folder joined with this cell.
                If Right(VbfrmEditTime.DataGridView1.Rows(I).Cells("A3").Value, 3) <> "mp3" Then GoTo Fle01
                szTimer(I) = VbfrmEditTime.DataGridView1.Rows(I).Cells("A1").Value
                szName(I) = VbfrmEditTime.DataGridView1.Rows(I).Cells("A2").Value
                szPath(I) = Application.StartupPath & "\media\" & VbfrmEditTime.DataGridView1.Rows(I).Cells("A3").Value
                ' Loading ends once the row at index 100 has been handled, and the scheme is
                ' labelled as the temporary grid scheme.
                If I >= 100 Then
                    VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案(临时)：当前窗体中的铃声方案"
                    Exit Sub
                End If
            End If
        Next I
        ' This is reached only when the rows run out or a blank time ends the loop, so the label
        ' takes the edit form's caption.
        VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案(临时)：" & VbfrmEditTime.Text
        Exit Sub
Fle00:  ResetState()
        ComputeWeekNumber()
        HsAddPlayTime()
        MsgBox("第" & I + 1 & "行时间格式错误：请查看新建菜单帮助", MsgBoxStyle.OkOnly, "温馨提示：")
        VbfrmEditTime.Text = "第" & I + 1 & "行温馨提示：" & "<时间格式错误>请查看新建菜单帮助"
        Exit Sub
Fle01:  ResetState()
        ComputeWeekNumber()
        HsAddPlayTime()
        MsgBox("第" & I + 1 & "行音乐路径错误：未设置音乐路径或音乐文件不存在", MsgBoxStyle.OkOnly, "温馨提示：")
        VbfrmEditTime.Text = "温馨提示：" & "第" & I + 1 & "行音乐路径错误：未设置音乐路径或音乐文件不存在"
        Exit Sub
FleW:   MsgBox("加载错误：可能是数据非法", MsgBoxStyle.OkOnly, "温馨提示：")
        HsAllToReDo()
    End Sub
    '显示主窗体当前方案：
    Public Sub HsMainTextSet()
        ' Errors anywhere below, including a failed record read, fall to Fle00, which labels both
        ' status items as not set.
        On Error GoTo Fle00
        ' Without the settings file, control falls through into Fle00.
        If Dir(Application.StartupPath & "\vbProHT.set") <> "" Then GoTo Fle01
Fle00:  VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：未设置"
        VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前播放方案：未设置"
        Exit Sub
Fle01:  FileClose()
        Dim FleN% = FreeFile()
        Dim FleW% = FreeFile()
        Dim PathName$ = Application.StartupPath & "\vbProHT.set"
        Dim FleHead As FleHead : FleHead = New FleHead
        ' The settings file is read as FleHead records. Record 2 is read only when today matches
        ' the last digit of WeekNumber; otherwise record 1 is read.
        FileOpen(FleN, PathName, OpenMode.Random, , , )
        ' DayOfWeek is 0 on Sunday, while WeekNumber's last digit is compared with 7 here, so
        ' Sunday has its own branch. A last digit of 7 on a Sunday reads record 2, and any other
        ' digit reads record 1.
        If Today.DayOfWeek = 0 Then
            If Right(WeekNumber, 1) <> 7 Then
                FileGet(FleN, FleHead, 1)
                ' If the scheme file named in the record is not found, both items read invalid and
                ' the weekend label is not computed.
                If Dir(FleHead.Mpath) = "" Then
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：设置无效"
                    VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：设置无效"
                    FileClose()
                    Exit Sub
                End If
                VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：" & FleHead.Mpath
                FileClose()
                '显示直接的结果：
                If CInt(HsGetvbProSet("ZmTime")) = 0 Then
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：未设置"
                Else
                    If HsGetvbProSet("ZmFleName") <> "" Then
                        VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：" & "星期" & ConvertWeekdayLabel(HsGetvbProSet("ZmTime"))
                    Else
                        VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：未设置"
                    End If
                End If
                Exit Sub
            Else
                FileGet(FleN, FleHead, 2)
                If Dir(FleHead.Mpath) = "" Then
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：设置无效"
                    VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：设置无效"
                    FileClose()
                    Exit Sub
                End If
                VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：" & FleHead.Mpath
                FileClose()
                '显示直接的结果：
                If CInt(HsGetvbProSet("ZmTime")) = 0 Then
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：未设置"
                Else
                    If HsGetvbProSet("ZmFleName") <> "" Then
                        VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：" & "星期" & ConvertWeekdayLabel(HsGetvbProSet("ZmTime"))
                    Else
                        VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：未设置"
                    End If
                End If
                Exit Sub
            End If
        Else '下面是星期一到六的处理过程：
            ' Monday to Saturday compare the digit with DayOfWeek directly: on Saturday (6), a
            ' last digit of 6 reads record 2.
            If Right(WeekNumber, 1) <> Today.DayOfWeek Then
                FileGet(FleN, FleHead, 1)
                If Dir(FleHead.Mpath) = "" Then
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：设置无效"
                    VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：设置无效"
                    FileClose()
                    Exit Sub
                End If
                FileClose()
                '停止一下：
                VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：" & FleHead.Mpath
                FileClose()
                '显示直接的结果：
                If CInt(HsGetvbProSet("ZmTime")) = 0 Then
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：未设置"
                Else
                    If HsGetvbProSet("ZmFleName") <> "" Then
                        VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：" & "星期" & ConvertWeekdayLabel(HsGetvbProSet("ZmTime"))
                    Else
                        VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：未设置"
                    End If
                End If
                Exit Sub
            Else
                FileGet(FleN, FleHead, 2)
                If Dir(FleHead.Mpath) = "" Then
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：设置无效"
                    VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：设置无效"
                    FileClose()
                    Exit Sub
                End If
                FileClose()
                VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：" & FleHead.Mpath
                FileClose()
                '显示直接的结果：
                If CInt(HsGetvbProSet("ZmTime")) = 0 Then
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：未设置"
                Else
                    If HsGetvbProSet("ZmFleName") <> "" Then
                        VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：" & "星期" & ConvertWeekdayLabel(HsGetvbProSet("ZmTime"))
                    Else
                        VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：未设置"
                    End If
                End If
                Exit Sub
            End If
        End If
    End Sub
    '重新查看所有的设置：
    Public Sub HsFindAllset()
        ' Builds a plain-text report in the text form's rich box from globals and settings, then
        ' shows it maximized inside the main window.
        Dim I% = 0 '用于全局计数。
        vbfrmTextForm.TextRTBox.Text = "" : vbfrmTextForm.TextRTBox.Text = "{用户设置部分}" & vbCr
        vbfrmTextForm.TextRTBox.Text += "(1)播完关机时间：" & AutoChoseTime & "说明：0还可能是你启动软件时间已经超过关机时间。第二天自动设置。" & vbCr
        vbfrmTextForm.TextRTBox.Text += "(2)课间播放时间：" & StarTTime & "到" & EndKxTime & "结束。注意：如果都是0表示未设置或不到设置的时间段" & vbCr
        vbfrmTextForm.TextRTBox.Text += "(3)作息时间表：" & HsGetvbProSet("MtFleName") & vbCr
        vbfrmTextForm.TextRTBox.Text += "(4)提前上课时间表：" & HsGetvbProSet("ZmFleName") & vbCr
        ' A last digit of 0 in WeekNumber is reported as no weekend day.
        If CInt(Right(WeekNumber, 1)) = 0 Then
            vbfrmTextForm.TextRTBox.Text += "(5)本周末设置为：" & "星期无" & vbCr
        Else
            vbfrmTextForm.TextRTBox.Text += "(5)本周末设置为：" & "星期" & ConvertWeekdayLabel(CInt(Right(WeekNumber, 1))) & vbCr
        End If
        vbfrmTextForm.TextRTBox.Text += "(6)课间播放文件：" & HsGetvbProSet("KxFleName") & vbCr
        vbfrmTextForm.TextRTBox.Text += "(7)当前日期：" & BjToday & "节假日标识：" & BjThreeDay & "。（说明：工作日为1, 休息日为2。其它为4）" & "星期标识：" & WeekNumber & vbCr
        ' bjEndLsR is shown as is when 0 and plus one otherwise, so a value of 5 reports 6 bells.
        If bjEndLsR = 0 Then
            vbfrmTextForm.TextRTBox.Text += "(8)需要播放的铃声：" & bjEndLsR & "个。(0有可能是已经播完今天的所有铃声。)" & vbCr
        Else
            vbfrmTextForm.TextRTBox.Text += "(8)需要播放的铃声：" & bjEndLsR + 1 & "个。" & vbCr
        End If
        vbfrmTextForm.TextRTBox.Text += "(9)高中：" & bjGaoZhongIs & "。(0非高中，1是高中)" & "住校生情况：" & bjZhuXiaoIs & "。(0为无住校生，1为有住校生)" & vbCr
        vbfrmTextForm.TextRTBox.Text += "(10)说明：以上各项中的4为软件本身智能处理结果。" & vbCr
        '下面讲已经加载的铃声显示出来。
        vbfrmTextForm.TextRTBox.Text += "{已经加载的铃声}" & vbCr
        For I = 0 To 99
            If szTimer(I) = 0 And szPath(I) = "" Then Exit For
            If szTimer(I) <> 0 Or szPath(I) <> "" Then vbfrmTextForm.TextRTBox.Text += I + 1 & "号铃声是：" & "(1)打铃时间：" & szTimer(I) & "(2)铃声名称：" & szName(I) & "(3)位置：" & szPath(I) & vbCr
        Next I
        vbfrmTextForm.TextRTBox.Text += I + 1 & "项说明：" & "打铃声时间中第一位表示或前两位表示时，后两位表示分。0表示上一曲之后播放。" & vbCr
        vbfrmTextForm.TextRTBox.Text += I + 2 & "项说明：" & "如果没有加载的铃声，可能是未设置或已经播完所有铃声。" & vbCr
        '下面再讲已经课间播放的文件随机值显示出来：
        vbfrmTextForm.TextRTBox.Text += "{现在时段已经加载的课间播放随机文件}" & vbCr
        For I = 0 To 99
            ' The first empty random-file slot prints a "none yet" line and ends the list.
            If szKxPlay(I) = "" Then
                vbfrmTextForm.TextRTBox.Text += I + 1 & "号随机文件是：" & "暂时没有" & vbCr
                Exit For
            End If
            If szKxPlay(I) <> "" Then vbfrmTextForm.TextRTBox.Text += I + 1 & "号随机文件是：" & szKxPlay(I) & vbCr
        Next I
        '开始显示窗体：
        vbfrmTextForm.MdiParent = VbfrmXYBYMain
        vbfrmTextForm.WindowState = FormWindowState.Maximized
        vbfrmTextForm.Show()
    End Sub
    '设置节假日：整理0：1：2用于发送http访问语句。
    Public Sub HsJianGeToDo()
        ' Each call does at most one step: it fetches today, then yesterday, then tomorrow, and
        ' only merges the flags once all three responses are loaded.
        On Error GoTo Fle01
        '如果今天的还没有获取：
        If Len(Trim(VbfrmBoYingZhuShou.WebBrowser2.DocumentText)) <> 23 Then
            VbfrmBoYingZhuShou.WebBrowser2.DocumentText = ""
            Dim IpTody$ = ("http://api.goseek.cn/Tools/holiday?date=" & BjToday)
            VbfrmBoYingZhuShou.WebBrowser2.Navigate(IpTody)
        ElseIf Len(Trim(VbfrmBoYingZhuShou.WebBrowser1.DocumentText)) <> 23 Then
            HsAddYesterdayTo()
        ElseIf Len(Trim(VbfrmBoYingZhuShou.WebBrowser3.DocumentText)) <> 23 Then
            HsAddTomorrowTo()
        Else '整合数据去除4：一般情况就是整合后就不包含4了(除非联网下载数据中断。)
            ' HsDayIsSet is called with 1, 2 or 3 for yesterday, today or tomorrow whenever that
            ' day's response is loaded but its flag is still 4.
            If Len(Trim(VbfrmBoYingZhuShou.WebBrowser1.DocumentText)) = 23 And YesterdayIs = 4 Then HsDayIsSet(1)
            If Len(Trim(VbfrmBoYingZhuShou.WebBrowser2.DocumentText)) = 23 And TodayIs = 4 Then HsDayIsSet(2)
            If Len(Trim(VbfrmBoYingZhuShou.WebBrowser3.DocumentText)) = 23 And TomorrowIs = 4 Then HsDayIsSet(3)
            ' InStrRev searches BjThreeDay's text for the digit 4. If none is found nothing
            ' changes; otherwise BjThreeDay is rebuilt from the three flags, so 1, 2 and 1 give
            ' 121.
            If InStrRev(BjThreeDay, 4) = 0 Then
                Exit Sub
            Else
                BjThreeDay = YesterdayIs * 100 + TodayIs * 10 + TomorrowIs
                Exit Sub
            End If
        End If
        Exit Sub
' After an error, 444 marks all three days unknown, and clearing every browser makes the next call
' start again from today.
Fle01:  BjThreeDay = 444
        VbfrmBoYingZhuShou.WebBrowser1.DocumentText = ""
        VbfrmBoYingZhuShou.WebBrowser2.DocumentText = ""
        VbfrmBoYingZhuShou.WebBrowser3.DocumentText = ""
    End Sub
    '跳转到下一天：
    Public Sub HsAddDayTo() '注意加载信息的时候。，该函数也会在加载主一个独立执行。
        On Error GoTo Fle356
        ' When the date has reached the stored tomorrow, each flag moves back one day and tomorrow
        ' becomes 4 until fetched. The neighbouring dates are then recomputed from the clock.
        BjToday = Format(Now, "yyyyMMdd")
        If BjToday = BjTomorrow Then
            YesterdayIs = TodayIs : BjYesterday = Format(Now().AddDays(-1), "yyyyMMdd")
            TodayIs = TomorrowIs : BjTomorrow = Format(Now().AddDays(+1), "yyyyMMdd")
            TomorrowIs = 4
        End If
        '今天已经转过来的数据需要更新：
        If TodayIs = 4 Then
            VbfrmBoYingZhuShou.WebBrowser2.DocumentText = ""
            Dim IpTody$ = ("http://api.goseek.cn/Tools/holiday?date=" & BjToday)
            ' Clearing the text first keeps HsJianGeToDo from reading a stale response while the
            ' new page loads.
            VbfrmBoYingZhuShou.WebBrowser2.Navigate(IpTody)
        End If
        '昨天的还没有获取：
        If YesterdayIs = 4 Then HsAddYesterdayTo()
        '明天的已经转过来了。这里不用更新的。
        If TomorrowIs = 4 Then HsAddTomorrowTo()
        Exit Sub
' Clearing today's browser makes HsJianGeToDo treat today as not yet fetched.
Fle356: VbfrmBoYingZhuShou.WebBrowser2.DocumentText = ""
    End Sub
    '添加昨天的信息（仅仅在这一个地方可以连网，如果昨天转到今天就不转了。）：
    Public Sub HsAddYesterdayTo()
        On Error GoTo Fle356
        BjYesterday = Format(Now().AddDays(-1), "yyyyMMdd")
        VbfrmBoYingZhuShou.WebBrowser1.DocumentText = ""
        Dim IpTody$ = ("http://api.goseek.cn/Tools/holiday?date=" & BjYesterday)
        ' The fetch finishes later; HsJianGeToDo reads the result from this browser's text.
        VbfrmBoYingZhuShou.WebBrowser1.Navigate(IpTody)
        Exit Sub
' On failure, yesterday is marked unknown so that HsAddDayTo fetches it again.
Fle356: YesterdayIs = 4 : VbfrmBoYingZhuShou.WebBrowser1.DocumentText = ""
    End Sub
End Module
