''' <summary>
''' Main window: an MDI container for the list editor and the text window. Its menus call the
''' routines of BellScheduleHelper and VbModMenuSet; its tool strips feed the editor's quick fill.
''' </summary>
Public Class VbfrmXYBYMain
    ''' <summary>
    ''' Start-up runs its four steps in a fixed order. The player window opens last and as a free
    ''' window, since MdiParent is never set on it. The player tests drive that same default
    ''' instance.
    ''' </summary>
    Private Sub VbfrmXYBYMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Start-up: today's bells, the ringtone list, the power-off item, then the player window.
        HsAllToReDo()
        HsAddRsName("RsName")
        HsStarMeunSet("AutoClose")
        VbfrmBoYingZhuShou.Show()
    End Sub

    ''' <summary>
    ''' HsHead adds its columns to whatever grid it finds, so an open editor is closed first.
    ''' </summary>
    Private Sub 新建铃声ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 新建铃声ToolStripMenuItem.Click
        VbfrmEditTime.Close()
        HsHead("fls")
        VbfrmEditTime.Text = "新建铃声"
        ' EditListKind tells the check command which checker to run. That command branches only on
        ' 1 and 2, so any other value makes it do nothing.
        EditListKind = 1
        ' The menu step runs before the editor is shown. After a new bell list, the tests expect
        ' Save to be enabled.
        HsStarMeunSet("LoadEditTime")
        HsShowEditTime()
    End Sub

    Private Sub 新建课间播放ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 新建课间播放ToolStripMenuItem.Click
        VbfrmEditTime.Close()
        HsHead("fkx")
        VbfrmEditTime.Text = "新建课间播放"
        ' The value 2 sends the check command to HsIsKxErro. After HsAddKxTool, the tests expect
        ' the break tool strip to be visible and its folder box to offer the 选择播放文件夹 entry.
        EditListKind = 2
        HsStarMeunSet("LoadEditKxTime")
        HsAddKxTool()
        HsShowEditTime()
    End Sub

    '与HsOpenFile相同：最大化的MDI子窗体
    Private Sub HsShowEditTime()
        ' MdiParent is set before Show, so the editor opens maximized inside this window rather
        ' than as a window of its own.
        VbfrmEditTime.MdiParent = Me
        VbfrmEditTime.WindowState = FormWindowState.Maximized
        VbfrmEditTime.Show()
    End Sub

    Private Sub 打开ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 打开ToolStripMenuItem.Click
        ' The empty path leaves the choice of file to HsOpenFile. The menu tests queue the path
        ' they want before clicking.
        VbfrmEditTime.Close()
        HsOpenFile("")
    End Sub

    Private Sub 恢复自动保存的铃声ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 恢复自动保存的铃声ToolStripMenuItem.Click
        VbfrmEditTime.Close()
        ' The argument picks which autosave to restore: 1 a bell list, 2 a break list. The old
        ' editor is closed first, as for a new list.
        HsOpenAutoFile(1)
    End Sub

    Private Sub 恢复自动保存的课间播放ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 恢复自动保存的课间播放ToolStripMenuItem.Click
        VbfrmEditTime.Close()
        HsOpenAutoFile(2)
    End Sub

    ''' <summary>
    ''' The Save menu item and the ToolSSaveFile button share this handler. When the check fails,
    ''' the menu tests find the file on disk unchanged.
    ''' </summary>
    Private Sub 保存SToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 保存SToolStripMenuItem.Click, ToolSSaveFile.Click
        HsSaveFile("Save")
    End Sub

    Private Sub 另存为ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 另存为ToolStripMenuItem.Click
        HsSaveFile("SaveAs")
    End Sub

    '1为铃声，2为课间播放
    Private Sub 检查ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 检查ToolStripMenuItem.Click
        If EditListKind = 1 Then
            HsIsErro(0)
        ElseIf EditListKind = 2 Then
            HsIsKxErro(0)
        End If
    End Sub

    Private Sub 执行当前铃声ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 执行当前铃声ToolStripMenuItem.Click
        ' The tests expect the open list's times to become today's bells, with the status showing
        ' (临时).
        HsToDoRs()
    End Sub

    Private Sub 查看所有设置ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 查看所有设置ToolStripMenuItem.Click
        HsFindAllset()
    End Sub

    Private Sub 设置播放方案ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 设置播放方案ToolStripMenuItem.Click
        VbfrmSet.Show()
    End Sub

    Private Sub 播完关机ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 播完关机ToolStripMenuItem.Click
        ' Each click flips the power-off choice. The player's menu item follows it, and so does
        ' the computed power-off time.
        HsStarMeunSet("EndToCloseCoputer")
    End Sub

    Private Sub 关于ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 关于ToolStripMenuItem.Click
        VbfrmAboutForm.Show()
    End Sub

    Private Sub 退出ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 退出ToolStripMenuItem.Click
        Close()
    End Sub

    '插入铃声：与编辑窗体的“快选铃声”相同
    Private Sub ToolSInsert_Click(sender As Object, e As EventArgs) Handles ToolSInsert.Click
        VbfrmEditTime.快选文件夹ToolStripMenuItem.PerformClick()
    End Sub

    Private Sub ToolS2Folder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolS2Folder.SelectedIndexChanged
        ' Only the sentinel entry opens the folder picker. Any other text in the box is left for
        ' the quick fill to copy into a row.
        If ToolS2Folder.Text = "选择播放文件夹" Then HsAddUerSeletFoler()
    End Sub
End Class
