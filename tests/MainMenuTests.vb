''' <summary>
''' The main window's commands, clicked as a user clicks them, on lists the tests make.
''' </summary>
Public Class MainMenuTests
    ''' <summary>
    ''' Every test reaches the main window through its default instance, so clicks act on the same
    ''' form that the modules update.
    ''' </summary>
    Private Shared Function Main() As VbfrmXYBYMain
        Dim form As VbfrmXYBYMain = MyProject.Forms.VbfrmXYBYMain
        form.Show()
        Return form
    End Function

    Private Shared Function Grid() As DataGridView
        Return MyProject.Forms.VbfrmEditTime.DataGridView1
    End Function

    ''' <summary>
    ''' Cells holding Nothing read as "", so the grid's blank new row compares equal to {"", "",
    ''' ""}.
    ''' </summary>
    Private Shared Function Row(ByVal index As Integer) As String()
        Return Grid().Rows(index).Cells.Cast(Of DataGridViewCell).Select(Function(cell) CStr(If(cell.Value, ""))).ToArray()
    End Function

    <Fact>
    Public Sub NewBellListIsSavedAndOpenedAgain()
        Run(Sub()
                Dim list As String = IO.Path.Combine(NewFolder(), "新.fls")
                Main().新建铃声ToolStripMenuItem.PerformClick()
                Assert.Equal("新建铃声", MyProject.Forms.VbfrmEditTime.Text)
                Assert.True(Main().保存SToolStripMenuItem.Enabled)
                ' A time of 0000 marks an entry that follows the bell before it, so it is still a
                ' valid second row.
                Grid().Rows(0).SetValues("0800", "第一节", "上课.mp3")
                Grid().Rows(1).SetValues("0000", "音乐", "歌.mp3")
                ' The queued path is what the next file prompt hands back, as if a user had chosen
                ' it. After the save, the editor title becomes that path.
                Files.Enqueue(list)
                Main().保存SToolStripMenuItem.PerformClick()
                Assert.Equal(list, MyProject.Forms.VbfrmEditTime.Text)

                Files.Enqueue(list)
                Main().打开ToolStripMenuItem.PerformClick()

                Assert.Equal(list, MyProject.Forms.VbfrmEditTime.Text)
                Assert.Equal({"0800", "第一节", "上课.mp3"}, Row(0))
                Assert.Equal({"0000", "音乐", "歌.mp3"}, Row(1))
                ' Row 2 is the blank new row, so the reopened file holds exactly the two saved
                ' entries.
                Assert.Equal({"", "", ""}, Row(2))
                ' Neither the save nor the open showed any message.
                Assert.Empty(Messages)

                '检查不通过时，已保存的文件不变
                Grid().Rows(0).Cells(0).Value = ""
                ' Row 0 now has no time, so the check made on save fails. Reopening the file below
                ' proves the earlier contents survived.
                Main().保存SToolStripMenuItem.PerformClick()
                MyProject.Forms.VbfrmEditTime.Close()
                ' With a real path, HsOpenFile opens the file without a prompt.
                HsOpenFile(list)
                Assert.Equal({"0800", "第一节", "上课.mp3"}, Row(0))

                '新建的铃声另存为到更长的文件上
                Main().新建铃声ToolStripMenuItem.PerformClick()
                ' The new list has one row, while the file on disk holds two. An empty Row(1)
                ' after reopening shows the shorter save left no old entry behind.
                Grid().Rows(0).SetValues("0900", "第二节", "上课.mp3")
                Main().SaveFileDialog1.OverwritePrompt = False '覆盖已有文件，如同用户确认
                Files.Enqueue(list)
                Main().另存为ToolStripMenuItem.PerformClick()
                Assert.Equal(list, MyProject.Forms.VbfrmEditTime.Text)
                MyProject.Forms.VbfrmEditTime.Close()
                HsOpenFile(list)
                Assert.Equal({"0900", "第二节", "上课.mp3"}, Row(0))
                Assert.Equal({"", "", ""}, Row(1))
            End Sub)
    End Sub

    <Fact>
    Public Sub BreakListIsOpenedAndChecked()
        Run(Sub()
                Dim folder As String = NewFolder()
                IO.File.WriteAllText(IO.Path.Combine(folder, "a.mp3"), "")
                Dim list As String = IO.Path.Combine(folder, "课间.fkx")
                ' The row reads weekday 0, period 2 and a folder holding one empty mp3 file. That
                ' is enough for the break check to pass.
                SaveList(list, {"0", "2", folder})
                Files.Enqueue(list)
                Main().打开ToolStripMenuItem.PerformClick()
                ' Opening an .fkx file sets up the break editor, just as a new break list does.
                Assert.True(Main().ToolStrip2.Visible)
                Assert.Equal("快选文件夹", MyProject.Forms.VbfrmEditTime.快选文件夹ToolStripMenuItem.Text)

                Main().检查ToolStripMenuItem.PerformClick()

                ' The menu check on a valid break list shows only the "no error found" message.
                Assert.Equal({"暂时未发现错误"}, Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub CheckReportsTheWrongRow()
        Run(Sub()
                Main().新建铃声ToolStripMenuItem.PerformClick()
                Grid().Rows(0).SetValues("0800", "第一节", "上课.mp3")
                Grid().Rows(1).SetValues("2500", "第二节", "上课.mp3")

                Main().检查ToolStripMenuItem.PerformClick()

                Assert.Equal({"第2行的时间错误"}, Messages)
                Assert.Equal(1, Grid().CurrentCell.RowIndex)
            End Sub)
    End Sub

    <Fact>
    Public Sub AutoSavedBellListIsRestored()
        Run(Sub()
                IO.Directory.CreateDirectory(AppFile("temp"))
                ' The autosave file holds FleHead records. Record 1 is written directly, and the
                ' break editor is opened before restoring to show the restore switches the editor
                ' back to a bell list.
                FileOpen(1, AppFile("temp/autosavels.als"), OpenMode.Random)
                FilePut(1, New FleHead With {.Time = "0730", .Name = "早读", .Mpath = "早读.mp3"}, 1)
                FileClose(1)

                Main().新建课间播放ToolStripMenuItem.PerformClick()
                Main().恢复自动保存的铃声ToolStripMenuItem.PerformClick()

                Assert.Equal("新建铃声", MyProject.Forms.VbfrmEditTime.Text)
                Assert.Equal({"0730", "早读", "早读.mp3"}, Row(0))
                Assert.True(Main().ToolSInsert.Enabled)
                ' The restored list is checked as a bell list, which shows that EditListKind was
                ' set back to 1.
                Main().检查ToolStripMenuItem.PerformClick()
                Assert.Equal({"暂时未发现错误"}, Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub OpenBellListBecomesTodaysBells()
        Run(Sub()
                Dim list As String = IO.Path.Combine(NewFolder(), "临时.fls")
                SaveList(list, {"0800", "第一节", "上课.mp3"}, {"0845", "下课", "下课.mp3"})
                HsOpenFile(list)

                Main().执行当前铃声ToolStripMenuItem.PerformClick()

                ' Times are stored as integers read from the HHmm text: 0800 becomes 800 and 0845
                ' becomes 845. Slot 2, past the last entry, stays 0.
                Assert.Equal({800, 845, 0}, {szTimer(0), szTimer(1), szTimer(2)})
                ' A bare file name in the list is expected to resolve under the media folder
                ' beside the program.
                Assert.Equal(Application.StartupPath & "\media\下课.mp3", szPath(1))
                ' The (临时) tag marks a list run from the editor. The rule tests show the
                ' settings-based status without it.
                Assert.Equal("当前方案(临时)：" & list, Main().ToolXDangQianFangAn.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub AllSettingsAreShown()
        Run(Sub()
                Dim list As String = IO.Path.Combine(NewFolder(), "每天.fls")
                SaveList(list, {"0800", "第一节", "上课.mp3"})
                SaveSettings(list)

                Main().查看所有设置ToolStripMenuItem.PerformClick()

                Dim text As String = MyProject.Forms.vbfrmTextForm.TextRTBox.Text
                Assert.Contains("(3)作息时间表：" & list, text)
                ' The report prints the time as a number, 800, not as the 0800 text stored in the
                ' file.
                Assert.Contains("1号铃声是：(1)打铃时间：800(2)铃声名称：第一节", text)
                Assert.Same(Main(), MyProject.Forms.vbfrmTextForm.MdiParent)
            End Sub)
    End Sub

    <Fact>
    Public Sub PowerOffIsSwitchedOnAndOff()
        Run(Sub()
                Dim list As String = IO.Path.Combine(NewFolder(), "每天.fls")
                SaveList(list, {"0800", "第一节", "上课.mp3"}, {"1650", "放学", "放学.mp3"})
                SaveSettings(list)
                ' The player's default instance is taken first, so its menu item can be compared
                ' with the main window's after each click.
                Dim player As VbfrmBoYingZhuShou = MyProject.Forms.VbfrmBoYingZhuShou

                Main().播完关机ToolStripMenuItem.PerformClick()

                Assert.Equal(1, HsEndPlayerYesOrNo(2))
                Assert.True(Main().播完关机ToolStripMenuItem.Checked)
                Assert.True(player.播完关机ToolStripMenuItem.Checked)
                ' 1720 is half an hour after the last bell, 1650: 16:50 plus 30 minutes gives
                ' 17:20.
                Assert.Equal(1720, AutoChoseTime)

                player.播完关机ToolStripMenuItem.PerformClick()

                Assert.Equal(0, HsEndPlayerYesOrNo(2))
                Assert.False(Main().播完关机ToolStripMenuItem.Checked)
                Assert.False(player.播完关机ToolStripMenuItem.Checked)
                Assert.Equal(0, AutoChoseTime)

                '只有第一个铃声
                ResetTimerSlots() : szTimer(0) = 1650 : szPath(0) = "放学.mp3"
                ' With only slot 0 filled, the power-off time still comes from that bell, 1650,
                ' giving 1720.
                Main().播完关机ToolStripMenuItem.PerformClick()
                Assert.Equal(1720, AutoChoseTime)
            End Sub)
    End Sub

    <Fact>
    Public Sub NewInstallOffersTheBreakFolderChoice()
        ' A new break list is expected to create 课间播放 on the last fixed drive. The test deletes
        ' that folder afterwards only if it did not exist before.
        Dim lastFixed As String = IO.DriveInfo.GetDrives().Last(Function(drive) drive.DriveType = IO.DriveType.Fixed).Name
        Dim kxFolder As String = IO.Path.Combine(lastFixed, "课间播放")
        Dim made As Boolean = Not IO.Directory.Exists(kxFolder)
        Run(Sub()
                IO.Directory.CreateDirectory(AppFile("课间播放"))
                Main().新建课间播放ToolStripMenuItem.PerformClick()
                Assert.Contains("选择播放文件夹", Main().ToolS2Folder.Items.Cast(Of String))
                Assert.True(IO.Directory.Exists(kxFolder))
            End Sub)
        If made AndAlso IO.Directory.Exists(kxFolder) Then IO.Directory.Delete(kxFolder, True)
    End Sub

    <Fact>
    Public Sub QuickFillPutsTheToolbarValuesIntoTheRow()
        Run(Sub()
                Dim folder As String = NewFolder()
                Main().新建课间播放ToolStripMenuItem.PerformClick()
                ' The quick fill turns 星期三 into 3 and the period label into its leading digit, 2.
                ' The folder text goes in unchanged, giving {"3", "2", folder} in row 1.
                Main().ToolS2Week.Text = "星期三"
                Main().ToolS2ShiJianDun.Text = "2上午课间（约8：10-11：40）"
                Main().ToolS2Folder.Text = folder
                ' The indexer takes the column first, so (0, 1) is column 0 of row 1.
                Grid().CurrentCell = Grid()(0, 1)
                With MyProject.Forms.VbfrmEditTime
                    .填充星期ToolStripMenuItem.PerformClick()
                    .填充时段ToolStripMenuItem.PerformClick()
                    .快选文件夹ToolStripMenuItem.PerformClick()
                End With
                Assert.Equal({"3", "2", folder}, Row(1))

                Main().新建铃声ToolStripMenuItem.PerformClick()
                Main().ToolSName.Text = "铃声\上课.mp3"
                Grid().CurrentCell = Grid()(0, 0)
                ' In a bell list, Insert puts ToolSName into the path cell. 上曲之后 then sets the
                ' time to 0000, leaving the name empty.
                Main().ToolSInsert.PerformClick()
                MyProject.Forms.VbfrmEditTime.上曲之后ToolStripMenuItem.PerformClick()
                Assert.Equal({"0000", "", "铃声\上课.mp3"}, Row(0))
            End Sub)
    End Sub
End Class
