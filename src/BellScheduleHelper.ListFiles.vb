' Loads and saves bell lists for the edit form's grid. Each list is a random-access file of fixed
' FleHead records holding Time, Name and Mpath. Files ending in fls are timed bells (EditListKind
' 1); other files are break-time playback lists (EditListKind 2). HsOpenFile and HsOpenAutoFile
' clear the grid, read records from 1 until EOF into rows 0 onward, and show the form. The form's
' title is the state these routines share: it holds the file path, a new-list caption or a view
' marker, and HsSaveFile reads it back to choose the dialog filter, the target file or whether to
' save at all.
Imports AxWMPLib
Imports WMPLib

Partial Module BellScheduleHelper
    '活动要求计时铃声或课间播放铃声的打开
    '参数：要打开文件的文件名
    Public Sub HsOpenFile(ByVal VbFileName As String)
        ' Any runtime error jumps to StrErro, which closes every open file and shows one generic
        ' message. A grid with fewer than five rows, for example, fails in the clearing loop and
        ' ends up there.
        On Error GoTo StrErro
        Dim i As Integer = 0
        Dim VbMoneFleHead As FleHead = Nothing
        Dim FileTrueName As String = ""
        Dim FKFile As Integer = 0
        ' FileClose with no argument closes every file opened through FileOpen, so the number
        ' FreeFile returns next is not still held by an open file left behind elsewhere.
        FileClose()
        FKFile = FreeFile()

        ' An empty name means the user is asked to pick a file; a passed name is opened as given.
        If VbFileName = "" Then
            'Open the file via a dialog
            vbfrmXYBYMain.OpenFileDialog1.Filter = "播音助手文件类型(*.fls, *.fkx)|*.fls;*.fkx"
            vbfrmXYBYMain.OpenFileDialog1.FileName = ""
            vbfrmXYBYMain.OpenFileDialog1.ShowDialog()
            FileTrueName = vbfrmXYBYMain.OpenFileDialog1.FileName
            ' A cancelled dialog leaves FileName empty, so the grid and form are left untouched.
            If FileTrueName = "" Then
                Exit Sub
            End If
        Else
            FileTrueName = VbFileName
        End If

        '打开文件
        If Right(FileTrueName, 3) = "fls" Then
            ' EditListKind tells the rest of the module which kind of list the form is editing.
            EditListKind = 1
            FileOpen(FKFile, FileTrueName, OpenMode.Random)
            HsHead("fls")
            '打开铃声编辑铃声窗体 --foR循环清空自动带出的录入默认数据--
            For i = 0 To 4
                vbfrmEditTime.DataGridView1.Rows(i).Cells(0).Value = ""
                vbfrmEditTime.DataGridView1.Rows(i).Cells(1).Value = ""
                vbfrmEditTime.DataGridView1.Rows(i).Cells(2).Value = ""
            Next

            i = 1
            ' Each FileGet reads one fixed-length record by number. Record i goes to row i-1
            ' because random-access record numbers start at 1.
            While EOF(FKFile) = False
                FileGet(FKFile, VbMoneFleHead, i)
                ' A row is added one step ahead. With five rows, records 1–4 fill rows 0–3, then
                ' record 5 adds a sixth row before filling row 4. Once the data reaches the grid's
                ' end, a blank row therefore follows the last record, and that blank row stops
                ' HsSaveFile's write loop.
                If i >= vbfrmEditTime.DataGridView1.Rows.Count Then
                    vbfrmEditTime.DataGridView1.Rows.Add()
                End If
                vbfrmEditTime.DataGridView1.Rows(i - 1).Cells("A1").Value = VbMoneFleHead.Time
                vbfrmEditTime.DataGridView1.Rows(i - 1).Cells("A2").Value = VbMoneFleHead.Name
                vbfrmEditTime.DataGridView1.Rows(i - 1).Cells("A3").Value = VbMoneFleHead.Mpath
                i += 1
            End While
            ' The full path becomes the title, and HsSaveFile later uses it as the save target and
            ' reads its ending to tell the kind.
            vbfrmEditTime.Text = FileTrueName
            ' The file is closed before the form is shown, so it is not held open while the user
            ' edits.
            FileClose(FKFile)
            vbfrmEditTime.MdiParent = vbfrmXYBYMain
            vbfrmEditTime.WindowState = FormWindowState.Maximized
            HsStarMeunSet("LoadEditTime")
            vbfrmEditTime.Show()
        Else
            ' This branch differs from the fls one in order: HsHead gets "fkx", the menu is set
            ' before reading, and HsAddKxTool runs after.
            FileOpen(FKFile, FileTrueName, OpenMode.Random)
            HsHead("fkx")
            EditListKind = 2
            For i = 0 To 4
                vbfrmEditTime.DataGridView1.Rows(i).Cells(0).Value = ""
                vbfrmEditTime.DataGridView1.Rows(i).Cells(1).Value = ""
                vbfrmEditTime.DataGridView1.Rows(i).Cells(2).Value = ""
            Next

            i = 1
            Call HsStarMeunSet("LoadEditKxTime")
            While EOF(FKFile) = False
                FileGet(FKFile, VbMoneFleHead, i)
                If i >= vbfrmEditTime.DataGridView1.Rows.Count Then
                    vbfrmEditTime.DataGridView1.Rows.Add()
                End If
                vbfrmEditTime.DataGridView1.Rows(i - 1).Cells("A1").Value = VbMoneFleHead.Time
                vbfrmEditTime.DataGridView1.Rows(i - 1).Cells("A2").Value = VbMoneFleHead.Name
                vbfrmEditTime.DataGridView1.Rows(i - 1).Cells("A3").Value = VbMoneFleHead.Mpath
                i += 1
            End While
            vbfrmEditTime.Text = FileTrueName
            FileClose(FKFile)
            vbfrmEditTime.MdiParent = vbfrmXYBYMain
            vbfrmEditTime.WindowState = FormWindowState.Maximized
            HsAddKxTool()
            vbfrmEditTime.Show()
        End If

        Exit Sub
StrErro:
        ' Closes every file, including one left open by a failed read.
        FileClose()
        MsgBox("未知错误，可能文件损坏", MsgBoxStyle.OkOnly, "温馨提示：")
    End Sub
    '主要用于打开自动保存的文件----主要被：自动保存窗体使用
    Public Sub HsOpenAutoFile(ByVal fleIs As Integer)
        '1为时间铃声，2为课间铃声
        On Error GoTo StrErro
        ' Closes any open file so the autosave file can be opened with a fresh number.
        FileClose()
        ' Both autosave files sit in a temp folder under the startup path and use the same record
        ' layout as the fls and fkx files.
        Dim ApFile As String = Application.StartupPath & "\temp\autosavels.als"
        Dim KxFile As String = Application.StartupPath & "\temp\autosavekx.akx"
        Dim i As Integer = 1
        Dim VbMoneFleHead As FleHead = Nothing
        Dim FKFileLs As Integer = 0
        Dim FKFileKx As Integer = 0
        ' 1 restores the timed-bell autosave and 2 the break list; any other value does nothing.
        Select Case fleIs
            Case 1
                ' Dir returns "" when the file is missing, so no form is shown.
                If Dir(ApFile, FileAttribute.Normal) = "" Then
                    Exit Sub
                End If
                '打开铃声编辑铃声窗体 --foR循环清空自动带出的录入默认数据--
                HsHead("fls")
                For i = 0 To 4
                    vbfrmEditTime.DataGridView1.Rows(i).Cells(0).Value = ""
                    vbfrmEditTime.DataGridView1.Rows(i).Cells(1).Value = ""
                    vbfrmEditTime.DataGridView1.Rows(i).Cells(2).Value = ""
                Next
                FileClose()
                FKFileLs = FreeFile()
                FileOpen(FKFileLs, ApFile, OpenMode.Random)
                i = 1
                While EOF(FKFileLs) = False
                    FileGet(FKFileLs, VbMoneFleHead, i)
                    If i >= vbfrmEditTime.DataGridView1.Rows.Count Then
                        vbfrmEditTime.DataGridView1.Rows.Add()
                    End If
                    vbfrmEditTime.DataGridView1.Rows(i - 1).Cells("A1").Value = VbMoneFleHead.Time
                    vbfrmEditTime.DataGridView1.Rows(i - 1).Cells("A2").Value = VbMoneFleHead.Name
                    vbfrmEditTime.DataGridView1.Rows(i - 1).Cells("A3").Value = VbMoneFleHead.Mpath
                    i += 1
                End While
                ' The title gets the new-list caption rather than the temp path. A later Save then
                ' asks for a file name instead of overwriting the autosave file.
                vbfrmEditTime.Text = "新建铃声"
                EditListKind = 1
                FileClose()
                vbfrmEditTime.MdiParent = vbfrmXYBYMain
                vbfrmEditTime.WindowState = FormWindowState.Maximized
                HsStarMeunSet("LoadEditTime")
                vbfrmEditTime.Show()
            Case 2
                ' Same steps as case 1, using the break-list autosave file and EditListKind 2.
                If Dir(KxFile, FileAttribute.Normal) = "" Then
                    Exit Sub
                End If
                '打开铃声编辑铃声窗体 --foR循环清空自动带出的录入默认数据--
                HsHead("fkx")
                For i = 0 To 4
                    vbfrmEditTime.DataGridView1.Rows(i).Cells(0).Value = ""
                    vbfrmEditTime.DataGridView1.Rows(i).Cells(1).Value = ""
                    vbfrmEditTime.DataGridView1.Rows(i).Cells(2).Value = ""
                Next
                FileClose()
                FKFileKx = FreeFile()
                FileOpen(FKFileKx, KxFile, OpenMode.Random)
                i = 1
                While EOF(FKFileKx) = False
                    FileGet(FKFileKx, VbMoneFleHead, i)
                    If i >= vbfrmEditTime.DataGridView1.Rows.Count Then
                        vbfrmEditTime.DataGridView1.Rows.Add()
                    End If
                    vbfrmEditTime.DataGridView1.Rows(i - 1).Cells("A1").Value = VbMoneFleHead.Time
                    vbfrmEditTime.DataGridView1.Rows(i - 1).Cells("A2").Value = VbMoneFleHead.Name
                    vbfrmEditTime.DataGridView1.Rows(i - 1).Cells("A3").Value = VbMoneFleHead.Mpath
                    i += 1
                End While
                vbfrmEditTime.Text = "新建课间播放"
                EditListKind = 2
                FileClose()
                vbfrmEditTime.MdiParent = vbfrmXYBYMain
                vbfrmEditTime.WindowState = FormWindowState.Maximized
                HsStarMeunSet("LoadEditKxTime")
                vbfrmEditTime.Show()
        End Select

        Exit Sub
StrErro:
        ' Unlike HsOpenFile, errors here only close files and show no message.
        FileClose()
    End Sub
    '保存铃声编辑和课间铃声编辑的文件 应用于铃声编辑窗体
    'SaveOrSaveAs>传入参数表明是Save 或 SaveAs
    Public Sub HsSaveFile(ByVal SaveOrSaveAs As String)
        On Error GoTo StrErro
        ' A title ending in "查看" marks a list opened for viewing, which is never written.
        If Right(vbfrmEditTime.Text, 2) = "查看" Then
            MsgBox("查看执行中的铃声，不需要保存", MsgBoxStyle.OkOnly, "温馨提示")
            Exit Sub
        End If
        Dim FileTrueName As String = ""
        ' This number is replaced after each FileClose in the branches below, so the value used at
        ' the final FileOpen is always the latest FreeFile result.
        Dim FKFile As Integer = FreeFile()
        Dim i As Integer = 0
        Dim VbMoneFleHead As FleHead = Nothing
        Select Case SaveOrSaveAs
            Case "SaveAs"
                '直接另存为文件
                If Right(vbfrmEditTime.Text, 3) = "fls" Or vbfrmEditTime.Text = "新建铃声" Then
                    vbfrmXYBYMain.SaveFileDialog1.Filter = "铃声文件（*.fls)|*.fls"
                    vbfrmXYBYMain.SaveFileDialog1.FileName = ""
                    vbfrmXYBYMain.SaveFileDialog1.ShowDialog()
                    FileTrueName = vbfrmXYBYMain.SaveFileDialog1.FileName
                    If FileTrueName = "" Then
                        Exit Sub
                    End If
                    FileClose()
                    FKFile = FreeFile()
                    ' When the check returns "No", saving stops before the existing file is
                    ' deleted, so that file stays as it was.
                    If HsIsErro(1) = "No" Then
                        FileClose()
                        Exit Sub
                    End If
                    ' Kill on a missing path raises an error, so deletion happens only when Dir
                    ' finds the file.
                    If Dir(FileTrueName, FileAttribute.Normal) <> "" Then
                        Kill(FileTrueName)
                    End If
                ElseIf Right(vbfrmEditTime.Text, 3) = "fkx" Or vbfrmEditTime.Text = "新建课间播放" Then
                    vbfrmXYBYMain.SaveFileDialog1.Filter = "铃声文件（*.fkx)|*.fkx"
                    vbfrmXYBYMain.SaveFileDialog1.FileName = ""
                    vbfrmXYBYMain.SaveFileDialog1.ShowDialog()
                    FileTrueName = vbfrmXYBYMain.SaveFileDialog1.FileName
                    If FileTrueName = "" Then
                        Exit Sub
                    End If
                    FileClose()
                    FKFile = FreeFile()
                    ' Break lists use their own check, HsIsKxErro, with the same
                    ' stop-before-delete order.
                    If HsIsKxErro(1) = "No" Then
                        FileClose()
                        Exit Sub
                    End If
                    If Dir(FileTrueName, FileAttribute.Normal) <> "" Then
                        Kill(FileTrueName)
                    End If
                End If
            Case "Save"
                '判读时候新建文件
                If vbfrmEditTime.Text = "新建铃声" Then
                    vbfrmXYBYMain.SaveFileDialog1.Filter = "铃声文件（*.fls)|*.fls"
                    vbfrmXYBYMain.SaveFileDialog1.FileName = ""
                    vbfrmXYBYMain.SaveFileDialog1.ShowDialog()
                    FileTrueName = vbfrmXYBYMain.SaveFileDialog1.FileName
                    If FileTrueName = "" Then
                        Exit Sub
                    End If
                    FileClose()
                    FKFile = FreeFile()
                    ' OpenMode.Random does not shorten an existing file, so it is deleted once the
                    ' check passes. Otherwise records from a longer earlier list would stay after
                    ' the new ones and be read back on open.
                    If HsIsErro(1) = "No" Then
                        FileClose()
                        Exit Sub
                    End If
                    If Dir(FileTrueName, FileAttribute.Normal) <> "" Then
                        Kill(FileTrueName)
                    End If
                ElseIf vbfrmEditTime.Text = "新建课间播放" Then
                    vbfrmXYBYMain.SaveFileDialog1.Filter = "铃声文件（*.fkx)|*.fkx"
                    vbfrmXYBYMain.SaveFileDialog1.FileName = ""
                    vbfrmXYBYMain.SaveFileDialog1.ShowDialog()
                    FileTrueName = vbfrmXYBYMain.SaveFileDialog1.FileName
                    If FileTrueName = "" Then
                        Exit Sub
                    End If
                    FileClose()
                    FKFile = FreeFile()
                    If HsIsKxErro(1) = "No" Then
                        FileClose()
                        Exit Sub
                    End If
                    If Dir(FileTrueName, FileAttribute.Normal) <> "" Then
                        Kill(FileTrueName)
                    End If
                Else
                    '不是新建文件//注意有两中情况，一种是另存为的文件，
                    '一种是已经打开过的文件
                    If Right(vbfrmEditTime.Text, 3) = "fls" Then
                        '保存已有文件
                        FileTrueName = vbfrmEditTime.Text
                        ' An opened or earlier-saved list reuses the path held in the title.
                        FileClose()
                        FKFile = FreeFile()
                        If HsIsErro(1) = "No" Then
                            FileClose()
                            Exit Sub
                        End If
                        If Dir(FileTrueName, FileAttribute.Normal) <> "" Then
                            Kill(FileTrueName)
                        End If
                    ElseIf Right(vbfrmEditTime.Text, 3) = "fkx" Then
                        '保存已有文件
                        FileTrueName = vbfrmEditTime.Text
                        FileClose()
                        FKFile = FreeFile()
                        If HsIsKxErro(1) = "No" Then
                            FileClose()
                            Exit Sub
                        End If
                        If Dir(FileTrueName, FileAttribute.Normal) <> "" Then
                            Kill(FileTrueName)
                        End If
                    ElseIf Left(vbfrmEditTime.Text, 2) = "查看" Then
                        ' A title beginning with "查看" also ends the save without writing.
                        Exit Sub
                    End If
                End If
        End Select
        '主体 保存新建课程的标题 创建文件----包括 另存为、保存（已有课程，新建课程） 
        '循环保存数据表格中没有为空的行
        FileClose()
        ' The target was deleted above if it existed, so only the records written below end up in
        ' it.
        FileOpen(FKFile, FileTrueName, OpenMode.Random)
        For i = 0 To vbfrmEditTime.DataGridView1.Rows.Count - 1
            ' The first row whose time is blank ends the save, and no row after it is written. For
            ' rows "08:00", "08:45", blank, records 1 and 2 are written and the loop stops at i =
            ' 2.
            If Trim(CStr(vbfrmEditTime.DataGridView1.Rows.Item(i).Cells("A1").Value)) = "" Then
                FileClose()
                ' Once at least one record is written, the title becomes the path, so a later Save
                ' overwrites this file.
                If i <> 0 Then
                    vbfrmEditTime.Text = FileTrueName
                    Exit Sub
                End If
                ' A blank first row means an empty list: the just-created file is deleted and the
                ' title is left unchanged.
                Kill(FileTrueName)
                Exit Sub
            End If
            VbMoneFleHead.Time = Trim(CStr(vbfrmEditTime.DataGridView1.Rows.Item(i).Cells("A1").Value))
            VbMoneFleHead.Name = Trim(CStr(vbfrmEditTime.DataGridView1.Rows.Item(i).Cells("A2").Value))
            VbMoneFleHead.Mpath = Trim(CStr(vbfrmEditTime.DataGridView1.Rows.Item(i).Cells("A3").Value))
            ' Row i goes to record i+1, matching the row i-1 placement used when the file is read.
            FilePut(FKFile, VbMoneFleHead, i + 1)
        Next
        FileClose()
        ' Reached only when every row had a time; the title is still updated to the saved path.
        vbfrmEditTime.Text = FileTrueName
        Exit Sub
StrErro:
        FileClose()
        MsgBox("未知错误，保存失败，请检查数据", MsgBoxStyle.OkOnly, "温馨提示：")
    End Sub

End Module
