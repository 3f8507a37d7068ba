' Sets up and checks the schedule editing grid on VbfrmEditTime, and prepares ring and folder
' resources at startup. HsHead builds the grid layout for one of two schedule kinds ("fls" timed
' rings or "fkx" weekday periods). HsIsErro or HsIsKxErro then validates the rows the user typed
' into that layout. Both validators return "Ok" or "No" and put the grid's current cell on the
' first faulty row. HsAddRsName fills the ring list on VbfrmXYBYMain from the media folder, and
' HsKongXianFolder makes sure a break-music folder exists on a fixed drive.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module BellScheduleHelper
    Sub HsHead(ByVal FileIs As String)
        ' Only "fls" and "fkx" are handled; any other value leaves the grid untouched. Columns are
        ' always named A1 to A3, because the validators read cells by those names.
        If FileIs = "fls" Then
            VbfrmEditTime.DataGridView1.Columns.Add("A1", "播放时间")
            VbfrmEditTime.DataGridView1.Columns.Add("A2", "铃声名称")
            VbfrmEditTime.DataGridView1.Columns.Add("A3", "播放音乐")
            Dim ii As Integer
            Dim sss As String
            sss = ""
            ' Ten blank rows give the user room to type entries straight away.
            For ii = 1 To 10
                VbfrmEditTime.DataGridView1.Rows.Add()
            Next
            For ii = 1 To 3
                sss = "A" & CStr(ii)
                VbfrmEditTime.DataGridView1.Columns(sss).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                VbfrmEditTime.DataGridView1.Columns(sss).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            VbfrmEditTime.DataGridView1.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font("黑体", 12.0!, System.Drawing.FontStyle.Regular)
            VbfrmEditTime.DataGridView1.RowsDefaultCellStyle.Font = New System.Drawing.Font("黑体", 12.0!, System.Drawing.FontStyle.Regular)
            ' Minimum widths are set by index, and those indexes match A1 to A3 in the order they
            ' were added above.
            VbfrmEditTime.DataGridView1.Columns(0).MinimumWidth = 150
            VbfrmEditTime.DataGridView1.Columns(1).MinimumWidth = 150
            VbfrmEditTime.DataGridView1.Columns(2).MinimumWidth = 500
        ElseIf FileIs = "fkx" Then
            VbfrmEditTime.DataGridView1.Columns.Add("A1", "星期几")
            VbfrmEditTime.DataGridView1.Columns.Add("A2", "时间段")
            VbfrmEditTime.DataGridView1.Columns.Add("A3", "音乐文件夹")
            Dim ii As Integer
            Dim sss As String
            sss = ""
            For ii = 1 To 10
                VbfrmEditTime.DataGridView1.Rows.Add()
            Next
            For ii = 1 To 3
                sss = "A" & CStr(ii)
                VbfrmEditTime.DataGridView1.Columns(sss).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                VbfrmEditTime.DataGridView1.Columns(sss).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            VbfrmEditTime.DataGridView1.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font("黑体", 12.0!, System.Drawing.FontStyle.Regular)
            VbfrmEditTime.DataGridView1.RowsDefaultCellStyle.Font = New System.Drawing.Font("黑体", 12.0!, System.Drawing.FontStyle.Regular)
            VbfrmEditTime.DataGridView1.Columns(0).MinimumWidth = 200
            VbfrmEditTime.DataGridView1.Columns(1).MinimumWidth = 200
            VbfrmEditTime.DataGridView1.Columns(2).MinimumWidth = 660
        End If
    End Sub
    '检测设置的时间是否正确,还有音乐路径
    'IsSaveOr=0是不保存直接判断 为1的时候则正确提示不返回ok
    Function HsIsErro(ByVal IsSaveOr As Integer) As String
        On Error GoTo EndFile
        ' A title starting with "查看" marks view-only mode. This exit returns no value at all,
        ' neither "Ok" nor "No".
        If VB.Left(VbfrmEditTime.Text, 2) = "查看" Then
            MsgBox("查看时间状态,无需校验", MsgBoxStyle.OkOnly, "温馨提示：") : Exit Function
        End If
        ' From here on, any runtime error, such as CInt on non-numeric text, jumps to ErroTishi
        ' and returns "No".
        On Error GoTo ErroTishi
        Dim i2 As Integer
        i2 = 0

        For i2 = 0 To VbfrmEditTime.DataGridView1.Rows.Count - 1
            ' Row 0 is never treated as the end of the list, so an empty first time fails the
            ' numeric checks. Every later row ends validation at its first empty time.
            If i2 > 0 Then
                If VB.Trim(VbfrmEditTime.DataGridView1.Rows(i2).Cells("A1").Value) = "" And IsSaveOr = 0 Then : MsgBox("暂时未发现错误", MsgBoxStyle.OkOnly, "温馨提示：") : Return "Ok" : End If
                If VB.Trim(VbfrmEditTime.DataGridView1.Rows(i2).Cells("A1").Value) = "" And IsSaveOr = 1 Then : Return "Ok" : End If
            End If
            If i2 + 1 <= VbfrmEditTime.DataGridView1.Rows.Count And VB.Trim(VbfrmEditTime.DataGridView1.Rows(i2 + 1).Cells("A1").Value) <> "" Then
                ' Times are compared as integers in HHMM form. For example, "0800" followed by
                ' "0750" gives 750 < 800, which is reported as an error on the later row. A next
                ' time of "0000" is exempt from this check.
                If CInt(VB.Trim(VbfrmEditTime.DataGridView1.Rows(i2 + 1).Cells("A1").Value)) < CInt(VB.Trim(VbfrmEditTime.DataGridView1.Rows(i2).Cells("A1").Value)) And CInt(VB.Trim(VbfrmEditTime.DataGridView1.Rows(i2 + 1).Cells("A1").Value)) <> 0 Then GoTo ErroCount
            End If

            ' A time must be exactly four characters and at most 2359. For example, "800" fails on
            ' length and "2400" fails on value.
            If CInt(VbfrmEditTime.DataGridView1.Rows(i2).Cells("A1").Value) > 2359 Or Len(VB.Trim(VbfrmEditTime.DataGridView1.Rows(i2).Cells("A1").Value)) <> 4 Then GoTo ErroMeRow
            ' The music cell is only checked for being non-empty and ending in "mp3"; the file's
            ' existence is not tested here.
            If VB.Trim(VbfrmEditTime.DataGridView1.Rows(i2).Cells("A3").Value) = "" Or VB.Right(VB.Trim(VbfrmEditTime.DataGridView1.Rows(i2).Cells("A3").Value), 3) <> "mp3" Then GoTo ErroMeFilePath
        Next i2
        ' IsSaveOr = 0 confirms success to the user. IsSaveOr = 1 succeeds silently so a save can
        ' continue.
        If IsSaveOr = 0 Then
            MsgBox("暂时未发现错误", MsgBoxStyle.OkOnly, "温馨提示：")
        End If
        Return "Ok"
ErroMeRow:
        MsgBox("第" & CStr(i2 + 1) & "行的时间错误", MsgBoxStyle.OkOnly, "温馨提示：")
        ' The window title is only overwritten when it is blank, so an existing title is kept.
        If VbfrmEditTime.Text = "" Then VbfrmEditTime.Text = "温馨提示：第" & CStr(i2 + 1) & "行的时间错误"
        VbfrmEditTime.DataGridView1.CurrentCell = VbfrmEditTime.DataGridView1(0, i2)
        Return "No"
ErroMeFilePath:
        MsgBox("第" & CStr(i2 + 1) & "行的音乐路径未设置或音乐文件不存在", MsgBoxStyle.OkOnly, "温馨提示：")
        If VbfrmEditTime.Text = "" Then VbfrmEditTime.Text = "温馨提示：第" & CStr(i2 + 1) & "行的音乐路径未设置或音乐文件不存在"
        VbfrmEditTime.DataGridView1.CurrentCell = VbfrmEditTime.DataGridView1(2, i2)
        Return "No"
ErroCount:
        ' The row number is i2 + 2 because the faulty row is the one after i2.
        MsgBox("第" & CStr(i2 + 2) & "行的时间与前一行存在逻辑错误", MsgBoxStyle.OkOnly, "温馨提示：")
        If VbfrmEditTime.Text = "" Then VbfrmEditTime.Text = "温馨提示：第" & CStr(i2 + 2) & "行的时间与前一行存在逻辑错误"
        VbfrmEditTime.DataGridView1.CurrentCell = VbfrmEditTime.DataGridView1(0, i2 + 1)
        Return "No"
ErroTishi:
        MsgBox("未知错误，请重新编辑。估计是多行数据逻辑不通", MsgBoxStyle.OkOnly, "温馨提示：")
        Return "No"
EndFile:
    End Function
    Function HsIsKxErro(ByVal IsSaveOr As Integer) As String
        On Error GoTo EndFile
        If VB.Left(VbfrmEditTime.Text, 2) = "查看" Then
            ' View mode returns lowercase "ok" here, unlike the "Ok" from the normal path.
            MsgBox("查看时间状态,无需校验", MsgBoxStyle.OkOnly, "温馨提示：") : Return "ok"
        End If
        Dim I0 As Integer
        Dim iCount As Integer
        Dim ix As Integer
        Dim sA As String
        Dim sB As String
        I0 = 0
        ' First pass checks each filled row's fields, stopping at the first empty weekday after
        ' row 0. Any conversion error jumps to EndFile.
        For I0 = 0 To VbfrmEditTime.DataGridView1.Rows.Count - 1
            If I0 > 0 Then If VB.Trim(VbfrmEditTime.DataGridView1.Rows(I0).Cells("A1").Value) = "" Then Exit For
            ' Weekday values above 7 are rejected.
            If CInt(VB.Trim(VbfrmEditTime.DataGridView1.Rows(I0).Cells("A1").Value)) > 7 Then GoTo ErroMeRow
            ' A period is either a one-character code up to 6 or an eight-character HHMMHHMM
            ' range. For example, "08001200" passes, "12000800" fails as end before start, and
            ' "0800" fails on format.
            If Len(VB.Trim(VbfrmEditTime.DataGridView1.Rows(I0).Cells("A2").Value)) = 1 Then
                If CInt(VB.Trim(VbfrmEditTime.DataGridView1.Rows(I0).Cells("A2").Value)) > 6 Then GoTo ErroMeTime
            ElseIf Len(VB.Trim(VbfrmEditTime.DataGridView1.Rows(I0).Cells("A2").Value)) = 8 Then
                If CInt(VB.Right(VB.Trim(VbfrmEditTime.DataGridView1.Rows(I0).Cells("A2").Value), 4)) < CInt(VB.Left(VB.Trim(VbfrmEditTime.DataGridView1.Rows(I0).Cells("A2").Value), 4)) Then GoTo ErroCount
            Else
                GoTo ErroMeGeShi
            End If
            ' The folder must exist and hold at least one file somewhere beneath it, counting
            ' subfolders.
            If My.Computer.FileSystem.DirectoryExists(VB.Trim(VbfrmEditTime.DataGridView1.Rows(I0).Cells("A3").Value)) Then
                If System.IO.Directory.GetFiles(VB.Trim(VbfrmEditTime.DataGridView1.Rows(I0).Cells("A3").Value), "*.*", System.IO.SearchOption.AllDirectories).Length > 0 Then

                Else
                    GoTo ErroMeFilePathKong
                End If
            Else
                GoTo ErroMeFilePathCunZi
            End If
        Next I0
        iCount = 0
        ' Counts non-empty weekday cells across the whole grid, not just up to the first gap.
        For I0 = 0 To VbfrmEditTime.DataGridView1.Rows.Count - 1
            If VB.Trim(VbfrmEditTime.DataGridView1.Rows(I0).Cells("A1").Value) <> "" Then iCount += 1
        Next I0
        ix = 0 : sA = "" : sB = ""
        For I0 = 0 To iCount - 2
            If I0 > 0 Then
                If VB.Trim(VbfrmEditTime.DataGridView1.Rows(I0).Cells("A1").Value) = "" And IsSaveOr = 0 Then : MsgBox("暂时未发现错误", MsgBoxStyle.OkOnly, "温馨提示：") : Return "Ok" : End If
                If VB.Trim(VbfrmEditTime.DataGridView1.Rows(I0).Cells("A1").Value) = "" And IsSaveOr = 1 Then : Return "Ok" : End If
            End If
            ' A row's key is weekday text joined to period text. Rows with identical keys are
            ' treated as duplicates.
            sA = VB.Trim(VbfrmEditTime.DataGridView1.Rows(I0).Cells("A1").Value) & VB.Trim(VbfrmEditTime.DataGridView1.Rows(I0).Cells("A2").Value)
            For ix = I0 + 1 To iCount - 1
                sB = VB.Trim(VbfrmEditTime.DataGridView1.Rows(ix).Cells("A1").Value) & VB.Trim(VbfrmEditTime.DataGridView1.Rows(ix).Cells("A2").Value)
                ' An empty key for a later row is taken to mean the end of the data, and
                ' validation succeeds.
                If sB = "" Then GoTo NoErro
                If sA = sB Then GoTo RowCount
            Next ix
        Next I0
NoErro:
        If IsSaveOr = 0 Then
            MsgBox("暂时未发现错误", MsgBoxStyle.OkOnly, "温馨提示：")
        End If
        Return "Ok"
ErroMeRow:
        MsgBox("第" & CStr(I0 + 1) & "行非星期几", MsgBoxStyle.OkOnly, "温馨提示：")
        VbfrmEditTime.DataGridView1.CurrentCell = VbfrmEditTime.DataGridView1(0, I0)
        Return "No"
ErroMeTime:
        MsgBox("第" & CStr(I0 + 1) & "行非空间时间段标识", MsgBoxStyle.OkOnly, "温馨提示：")
        VbfrmEditTime.DataGridView1.CurrentCell = VbfrmEditTime.DataGridView1(1, I0)
        Return "No"
ErroMeFilePathCunZi:
        MsgBox("第" & CStr(I0 + 1) & "行设置的目录不存在", MsgBoxStyle.OkOnly, "温馨提示：")
        VbfrmEditTime.DataGridView1.CurrentCell = VbfrmEditTime.DataGridView1(2, I0)
        Return "No"
ErroMeFilePathKong:
        MsgBox("第" & CStr(I0 + 1) & "行目录下没有任何文件", MsgBoxStyle.OkOnly, "温馨提示：")
        VbfrmEditTime.DataGridView1.CurrentCell = VbfrmEditTime.DataGridView1(2, I0)
        Return "No"
ErroMeGeShi:
        MsgBox("第" & CStr(I0 + 1) & "行数据格式错误", MsgBoxStyle.OkOnly, "温馨提示：")
        VbfrmEditTime.DataGridView1.CurrentCell = VbfrmEditTime.DataGridView1(0, I0)
        Return "No"
ErroCount:
        MsgBox("第" & CStr(I0 + 1) & "行存在时间逻辑错误，请修正。", MsgBoxStyle.OkOnly, "温馨提示：")
        VbfrmEditTime.DataGridView1.CurrentCell = VbfrmEditTime.DataGridView1(0, I0)
        Return "No"
EndFile:
        MsgBox("未定义的错误", MsgBoxStyle.OkOnly, "温馨提示：")
        Return "No"
RowCount:
        ' Only the later row of a duplicate pair (ix) is offered for deletion. The result is "No"
        ' even after deleting, so the caller must validate again.
        If MsgBox("第" & CStr(ix + 1) & "行" & "第" & CStr(I0 + 1) & "行重复,即将删除...", MsgBoxStyle.YesNo, "温馨提示：") = MsgBoxResult.Yes Then
            VbfrmEditTime.DataGridView1.Rows().RemoveAt(ix)
        Else
            VbfrmEditTime.DataGridView1.CurrentCell = VbfrmEditTime.DataGridView1(0, ix)
        End If
        Return "No"
    End Function
    Sub HsAddRsName(ByVal VbStr As String)
        On Error GoTo EndFile
        ' Only the "RsName" action is handled; other values do nothing.
        Select Case VbStr
            Case "RsName"
                Dim str As String
                Dim strdc As String
                str = ""
                If My.Computer.FileSystem.DirectoryExists(Application.StartupPath & "\media") Then
                    For Each strdc In My.Computer.FileSystem.GetFiles(Application.StartupPath & "\media", FileIO.SearchOption.SearchAllSubDirectories, "*.*")
                        ' Strips the media folder prefix to leave a relative name. For example,
                        ' with startup "C:\App", the file "C:\App\media\a\b.mp3" becomes
                        ' "a\b.mp3".
                        str = VB.Right(strdc, Len(strdc) - Len(Application.StartupPath & "\media" & "\"))
                        VbfrmXYBYMain.ToolSName.Items.Add(str)
                    Next
                Else
                    VbfrmXYBYMain.ToolSName.Text = "无铃声"
                    VbfrmXYBYMain.ToolSPath.Text = "系统media目录错误。建议重新安装或手工把铃声mp3拷贝到系统所在文件夹下的media下"
                End If
                ' str holds the last file enumerated, so that file becomes the displayed
                ' selection. If the folder has no files, "无铃声" is shown instead.
                If str <> "" Then
                    VbfrmXYBYMain.ToolSName.Text = str
                Else
                    VbfrmXYBYMain.ToolSName.Text = "无铃声"
                End If
        End Select
EndFile:
    End Sub
    Sub HsKongXianFolder()
        On Error GoTo EndSub
        Dim MyDrives() As System.IO.DriveInfo = System.IO.DriveInfo.GetDrives()
        Dim v1 As Integer
        Dim tPath As String
        Dim v2 As Integer
        v2 = 0
        ' v2 ends as one more than the index of the last fixed drive. If there is no fixed drive
        ' it stays 0, MyDrives(-1) raises an error, and the sub exits silently through EndSub.
        For v1 = 0 To MyDrives.Length - 1
            If MyDrives(v1).DriveType = IO.DriveType.Fixed Then v2 = v1 + 1
        Next v1

        ' DriveInfo.Name already ends in a backslash, for example "D:\", and "\课间播放\" is appended
        ' to it as it stands.
        tPath = MyDrives(v2 - 1).Name & "\课间播放\"
        ' The copy from the startup folder happens only when the target folder is absent, so
        ' existing contents are never replaced.
        If My.Computer.FileSystem.DirectoryExists(tPath) = False Then
            Call HsCopyDir(Application.StartupPath & "\课间播放\", tPath)
        End If
EndSub:
    End Sub
End Module
