''' <summary>
''' Drives menu and toolbar state across the main, editor and player forms from a single string
''' command, and computes the automatic power-off time. The editing commands only switch Enabled,
''' Visible and caption properties; the bell editor and the break-music editor each show their own
''' set of editor menu items. Both close commands disable saving and hide ToolStrip2. The two
''' power-off commands read the shared szTimer and szPath slots from VbModDimBuFen and find the last
''' scheduled slot. They add 30 minutes to its time, store the result in AutoChoseTime and keep the
''' power-off item checked the same way on both forms. EndToCloseCoputer calls HsEndPlayerYesOrNo
''' with 1 when it turns the option on and with 0 when it turns it off.
''' </summary>
Module VbModMenuSet
    Public Sub HsStarMeunSet(ByVal VbStr As String)
        ' A command string that matches no Case changes nothing.
        Select Case VbStr
            Case "LoadEditTime" '1打开快选时间表
                VbfrmXYBYMain.保存SToolStripMenuItem.Enabled = True '点击其它菜单栏会激活事件，导致保存会出错*！快速选择的
                VbfrmXYBYMain.另存为ToolStripMenuItem.Enabled = True
                VbfrmXYBYMain.ToolSInsert.Enabled = True '时间编辑状态
                VbfrmXYBYMain.ToolSSaveFile.Enabled = True '保存文件状态,其它菜单事件先恢复可以保存状态
                VbfrmEditTime.填充时段ToolStripMenuItem.Visible = False
                VbfrmEditTime.填充星期ToolStripMenuItem.Visible = False
                VbfrmEditTime.填充下一节ToolStripMenuItem.Visible = True
                VbfrmEditTime.上曲之后ToolStripMenuItem.Visible = True
                VbfrmEditTime.预设名称ToolStripMenuItem.Visible = True
                ' The caption of this shared item depends on which editor mode was opened last,
                ' because LoadEditKxTime rewrites it as well.
                VbfrmEditTime.快选文件夹ToolStripMenuItem.Text = "快选铃声"
            Case "CloseEditTime" '关闭快选时间表
                VbfrmXYBYMain.ToolSInsert.Enabled = False '时间编辑状态
                VbfrmXYBYMain.ToolSSaveFile.Enabled = False
                VbfrmXYBYMain.保存SToolStripMenuItem.Enabled = False
                VbfrmXYBYMain.另存为ToolStripMenuItem.Enabled = False
                ' ToolStrip2 is shown only by the break-music mode, so both close paths hide it.
                VbfrmXYBYMain.ToolStrip2.Visible = False
                VbfrmEditTime.上曲之后ToolStripMenuItem.Visible = False
                VbfrmEditTime.预设名称ToolStripMenuItem.Visible = False
            Case "LoadEditKxTime" '2打开快选歌
                VbfrmXYBYMain.保存SToolStripMenuItem.Enabled = True '点击其它菜单栏会激活事件，导致保存会出错*！快速选择的
                VbfrmXYBYMain.另存为ToolStripMenuItem.Enabled = True
                VbfrmXYBYMain.ToolSInsert.Enabled = False '时间编辑状态
                VbfrmXYBYMain.ToolSSaveFile.Enabled = True '保存文件状态,其它菜单事件先恢复可以保存状态
                ' Unlike the bell mode, break-music editing keeps ToolSInsert disabled but shows
                ' ToolStrip2 along with the period and weekday fill items.
                VbfrmXYBYMain.ToolStrip2.Visible = True
                VbfrmEditTime.填充时段ToolStripMenuItem.Visible = True
                VbfrmEditTime.填充星期ToolStripMenuItem.Visible = True
                VbfrmEditTime.填充下一节ToolStripMenuItem.Visible = False
                VbfrmEditTime.上曲之后ToolStripMenuItem.Visible = False
                VbfrmEditTime.预设名称ToolStripMenuItem.Visible = False
                VbfrmEditTime.ToolSJG.Visible = False
                VbfrmEditTime.快选文件夹ToolStripMenuItem.Text = "快选文件夹"
            Case "CloseEditKxTime" '关闭快选目录
                VbfrmXYBYMain.ToolSInsert.Enabled = False '时间编辑状态
                VbfrmXYBYMain.ToolSSaveFile.Enabled = False
                VbfrmXYBYMain.保存SToolStripMenuItem.Enabled = False
                VbfrmXYBYMain.另存为ToolStripMenuItem.Enabled = False
                VbfrmXYBYMain.ToolStrip2.Visible = False
            Case "AutoClose" '1--打开EDIT界面时，或播放时检查是否有自动关机如果有则激活菜单
                '1如果自动关机，在打开EDIT界面时，或播放时检查判断，
                '2播放结束自动执行关机
                '3播放时，如果临时编辑时间段放到最后，自动失效
                '4当前播放时间段往后30分无自动关机时，自动失效
                Dim ItemM As Integer = 0
                ' Receives the time of the last scheduled slot in packed HMM or HHMM digits; it
                ' stays 0 when no slot qualifies.
                Dim HuoQuChaYuTime As Integer = 0
                ' ItemM keeps only results below 2. A result of 2 or more leaves ItemM at 0, which
                ' is handled exactly like having no power-off set.
                If HsEndPlayerYesOrNo(2) < 2 Then
                    ItemM = HsEndPlayerYesOrNo(2) '如果自动关机
                End If
                ' FileClose with no arguments closes every file opened through FileOpen, releasing
                ' them before the menu state changes.
                FileClose()


                If ItemM = 0 Then '--无自动关机，0时段结束时也不激歌
                    VbfrmXYBYMain.播完关机ToolStripMenuItem.Checked = False
                    VbfrmBoYingZhuShou.播完关机ToolStripMenuItem.Checked = False
                    AutoChoseTime = 0
                Else '--有自动关机，
                    VbfrmXYBYMain.播完关机ToolStripMenuItem.Checked = True
                    VbfrmBoYingZhuShou.播完关机ToolStripMenuItem.Checked = True
                    ' Scans from slot 99 down to 0 for the last slot with a nonzero time and a
                    ' non-blank path. If slot 0 has no time, the table counts as empty: the option
                    ' stays checked but no power-off time is set.
                    For sx = 99 To 0 Step -1
                        If szTimer(0) = 0 Then
                            AutoChoseTime = 0
                            VbfrmXYBYMain.播完关机ToolStripMenuItem.Checked = True
                            VbfrmBoYingZhuShou.播完关机ToolStripMenuItem.Checked = True
                            FileClose()
                            Exit Sub
                        End If
                        ' VB's And does not short-circuit, so both tests always run. A slot
                        ' qualifies only when it has both a nonzero time and a non-blank path.
                        If szTimer(sx) <> 0 And Trim(szPath(sx)) <> "" Then
                            HuoQuChaYuTime = szTimer(sx)
                            Exit For
                        End If
                    Next sx
                    If HuoQuChaYuTime = 0 Then '----防止没找到药播放的时间段
                        AutoChoseTime = 0
                        VbfrmXYBYMain.播完关机ToolStripMenuItem.Checked = True
                        VbfrmBoYingZhuShou.播完关机ToolStripMenuItem.Checked = True
                        Exit Sub
                    End If
                    Dim H1 As Integer = 0
                    Dim M2 As Integer = 0
                    ' A length of 3 means a one-digit hour; any other length takes the first two
                    ' digits as the hour. Adding 30 minutes carries into the hour through \ 60 and
                    ' Mod 60. For example, 845 gives M2 = 75, so H1 = 9 and M2 = 15, and
                    ' AutoChoseTime becomes 915.
                    If Len(CStr(HuoQuChaYuTime)) = 3 Then '-----时间增加30分钟，自动失效
                        H1 = Left(HuoQuChaYuTime, 1)
                        M2 = Right(HuoQuChaYuTime, 2) + 30
                        H1 = H1 + M2 \ 60
                        M2 = M2 Mod 60
                        If M2 = 0 Then
                            ' When the minutes wrap to exactly zero, two zero digits are appended.
                            ' For example, 830 gives H1 = 9 and M2 = 0, producing the text 900.
                            AutoChoseTime = (H1).ToString + (M2).ToString + "0"
                        ElseIf M2 > 9 Then
                            AutoChoseTime = (H1).ToString + (M2).ToString
                        Else
                            ' Single-digit minutes get a leading zero, so 835 gives M2 = 5 and
                            ' 905. The concatenated text is converted to the Integer field when it
                            ' is assigned.
                            AutoChoseTime = (H1).ToString + "0" + (M2).ToString
                        End If
                    Else
                        ' Four-digit times follow the same steps. For example, 1445 gives H1 = 14
                        ' + 1 = 15 and M2 = 15, so the result is 1515.
                        H1 = Left(HuoQuChaYuTime, 2)
                        M2 = Right(HuoQuChaYuTime, 2) + 30
                        H1 = H1 + M2 \ 60
                        M2 = M2 Mod 60
                        If M2 = 0 Then
                            AutoChoseTime = (H1).ToString + (M2).ToString + "0"
                        ElseIf M2 > 9 Then
                            AutoChoseTime = (H1).ToString + (M2).ToString
                        Else
                            AutoChoseTime = (H1).ToString + "0" + (M2).ToString
                        End If
                    End If
                End If
            ' Acts as a toggle. When the item is unchecked, this case switches it on and computes
            ' the time; when it is already checked, the Else branch switches it off.
            Case "EndToCloseCoputer"
                Dim liItemM As Integer = 0  '循环起始丶回时时间段位置      
                Dim HuoQuChaYuAutoTime As Integer = 0
                If VbfrmXYBYMain.播完关机ToolStripMenuItem.Checked = False Then
                    VbfrmXYBYMain.播完关机ToolStripMenuItem.Checked = True
                    VbfrmBoYingZhuShou.播完关机ToolStripMenuItem.Checked = True
                    ' This is the same backward scan used in AutoClose. Here, though, both the
                    ' empty-table exit and the not-found exit still call HsEndPlayerYesOrNo(1) and
                    ' FileClose, which leaves the option on with AutoChoseTime at 0.
                    For liItemM = 99 To 0 Step -1
                        If szTimer(0) = 0 Then
                            AutoChoseTime = 0
                            VbfrmXYBYMain.播完关机ToolStripMenuItem.Checked = True
                            VbfrmBoYingZhuShou.播完关机ToolStripMenuItem.Checked = True
                            HsEndPlayerYesOrNo(1)
                            FileClose()
                            Exit Sub
                        End If
                        If szTimer(liItemM) <> 0 And Trim(szPath(liItemM)) <> "" Then
                            HuoQuChaYuAutoTime = szTimer(liItemM)
                            Exit For
                        End If
                    Next liItemM
                    If HuoQuChaYuAutoTime = 0 Then '----防止没找到药播放的时间段
                        AutoChoseTime = 0
                        VbfrmXYBYMain.播完关机ToolStripMenuItem.Checked = True
                        VbfrmBoYingZhuShou.播完关机ToolStripMenuItem.Checked = True
                        HsEndPlayerYesOrNo(1)
                        FileClose()
                        Exit Sub
                    End If
                    Dim H1 As Integer = 0
                    Dim M2 As Integer = 0
                    ' The same 30-minute carry arithmetic as in AutoClose applies. A three-digit
                    ' input can produce four digits: 950 gives M2 = 80, so H1 = 10 and M2 = 20,
                    ' and the result is 1020.
                    If Len(CStr(HuoQuChaYuAutoTime)) = 3 Then '-----时间增加30分钟，自动失效
                        H1 = Left(HuoQuChaYuAutoTime, 1)                '当前自动停止播放最开时间段
                        M2 = Right(HuoQuChaYuAutoTime, 2) + 30
                        H1 = H1 + M2 \ 60
                        M2 = M2 Mod 60
                        If M2 = 0 Then
                            AutoChoseTime = (H1).ToString + (M2).ToString + "0"
                        ElseIf M2 > 9 Then
                            AutoChoseTime = (H1).ToString + (M2).ToString
                        Else
                            AutoChoseTime = (H1).ToString + "0" + (M2).ToString
                        End If
                        If AutoChoseTime < 31 Then '21点后会自动导到第22个时间段
                            AutoChoseTime = 2200
                        End If
                        ' Both length branches end the enabling path the same way, calling
                        ' HsEndPlayerYesOrNo(1) and then FileClose.
                        HsEndPlayerYesOrNo(1)
                        FileClose()
                    Else
                        H1 = Left(HuoQuChaYuAutoTime, 2)
                        M2 = Right(HuoQuChaYuAutoTime, 2) + 30
                        H1 = H1 + M2 \ 60
                        M2 = M2 Mod 60
                        If M2 = 0 Then
                            AutoChoseTime = (H1).ToString + (M2).ToString + "0"
                        ElseIf M2 > 9 Then
                            AutoChoseTime = (H1).ToString + (M2).ToString
                        Else
                            AutoChoseTime = (H1).ToString + "0" + (M2).ToString
                        End If
                        HsEndPlayerYesOrNo(1)
                        FileClose()
                    End If
                Else '---播完关机后再按一次取消
                    ' Turning the option off clears the stored time and unchecks the item on both
                    ' forms before HsEndPlayerYesOrNo(0) is called.
                    AutoChoseTime = 0
                    VbfrmXYBYMain.播完关机ToolStripMenuItem.Checked = False
                    VbfrmBoYingZhuShou.播完关机ToolStripMenuItem.Checked = False
                    HsEndPlayerYesOrNo(0)
                    FileClose() '使文件解锁，可写
                    ' shutdown -a asks Windows to abort a pending system shutdown, so any shutdown
                    ' already scheduled is cancelled together with the option.
                    Process.Start("shutdown", "-a ")

                End If
        End Select
    End Sub
End Module
