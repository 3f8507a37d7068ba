''' <summary>
''' List editor: a bell list (.fls) or a break list (.fkx) in DataGridView1, whose columns HsHead
''' adds. The grid's menu fills the current row from the main window's tool strips.
''' </summary>
Public Class VbfrmEditTime
    Private Sub VbfrmEditTime_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If EditListKind = 2 Then
            HsStarMeunSet("CloseEditKxTime")
        Else
            HsStarMeunSet("CloseEditTime")
        End If
    End Sub

    '快选铃声：media下的铃声；快选文件夹：课间播放的文件夹
    Private Sub 快选文件夹ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 快选文件夹ToolStripMenuItem.Click
        If 快选文件夹ToolStripMenuItem.Text = "快选铃声" Then
            DataGridView1.CurrentRow.Cells("A3").Value = VbfrmXYBYMain.ToolSName.Text
        Else
            DataGridView1.CurrentRow.Cells("A3").Value = VbfrmXYBYMain.ToolS2Folder.Text
        End If
    End Sub

    '0为每天，1到7为星期几
    Private Sub 填充星期ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 填充星期ToolStripMenuItem.Click
        If VbfrmXYBYMain.ToolS2Week.Text = "每天" Then
            DataGridView1.CurrentRow.Cells("A1").Value = "0"
        Else
            DataGridView1.CurrentRow.Cells("A1").Value = ConvertWeekdayLabel(Microsoft.VisualBasic.Right(VbfrmXYBYMain.ToolS2Week.Text, 1))
        End If
    End Sub

    '时段的第一个字是它的编号
    Private Sub 填充时段ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 填充时段ToolStripMenuItem.Click
        DataGridView1.CurrentRow.Cells("A2").Value = Microsoft.VisualBasic.Left(VbfrmXYBYMain.ToolS2ShiJianDun.Text, 1)
    End Sub

    '0表示上一曲之后播放
    Private Sub 上曲之后ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 上曲之后ToolStripMenuItem.Click
        DataGridView1.CurrentRow.Cells("A1").Value = "0000"
    End Sub
End Class
