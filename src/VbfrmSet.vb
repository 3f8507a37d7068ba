' Settings form where the user picks three ring files (a daily file, an early file tied to a
' chosen weekday, and a break file) and a school-type option, and stores them as fixed-position
' records in vbProHT.set beside the executable. On load, saved values come back through
' HsGetvbProSet, and each path is checked with Dir before it fills a row's textbox, browse caption
' and preview button. The TextChanged handlers and the weekday combobox keep those row controls
' consistent while the user edits. Save and Apply both write records 1, 2, 3 and 5 of the file in
' Random mode, and Apply then reruns the schedule routines before the form closes. Any runtime
' error during loading or writing jumps to a label at the end of the method.
Option Explicit On
Option Strict On
Imports winappBoYing.VbModDimBuFen

Public Class VbfrmSet
    Private Sub FrmSet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any error, such as CInt failing on a non-numeric GaoZhongIs value, jumps to OooO and
        ' skips every remaining setup step.
        On Error GoTo OooO
        ' Dir returns an empty string when the path does not exist, so the built-in explanation
        ' text is used only when shuoming.dll is missing.
        If Dir(Application.StartupPath & "\shuoming.dll") <> "" Then
            RichTextBox1.LoadFile(Application.StartupPath & "\shuoming.dll")
        Else RichTextBox1.Text = "说明：<每天重复播>指每天播放的时间一样。如果遇到哪天需要提前上课（时间不一样）时，需要再在<本周末>中设置不周的时间。另外，<本周末>默认是周五，如果遇到调休的情况，可以指定<本周末>的时间。如：上课至周六，则本周末是周六。"
        End If
        Dim i As Integer
        WeekendDayComboBox.Items.Add("无")
        ' This adds seven entries after "无", passing "1" through "7" to ConvertWeekdayLabel, so
        ' the combobox holds eight items in all.
        For d As Integer = 0 To 6
            WeekendDayComboBox.Items.Add("星期" & ConvertWeekdayLabel(CStr(d + 1)))
        Next d
        ' Assigning the text raises WeekendDayComboBox_TextChanged, which clears and disables the
        ' early row. Later lines may overwrite this when a saved early file is found.
        WeekendDayComboBox.Text = "无"
        ' With no settings file, every row starts empty in the "设置" state. The early textbox stays
        ' disabled to match the "无" weekday.
        If Dir(Application.StartupPath & "\vbProHT.set") = "" Then
            DailyFileTextBox.Text = "" : DailyFileTextBox.Enabled = True : DailyBrowseButton.Text = "设置" : DailyPreviewButton.Enabled = False
            EarlyFileTextBox.Text = "" : EarlyFileTextBox.Enabled = False : EarlyBrowseButton.Text = "设置" : EarlyPreviewButton.Enabled = False
            BreakFileTextBox.Text = "" : BreakFileTextBox.Enabled = True : BreakBrowseButton.Text = "设置" : BreakBrowseButton.Enabled = True : BreakPreviewButton.Enabled = False
            FileClose()
        Else
            ' The daily row is filled only when a path is saved and still exists on disk.
            ' Otherwise the daily and early rows are both reset to empty and editable.
            If HsGetvbProSet("MtFleName") <> "" Then
                If Dir(HsGetvbProSet("MtFleName")) <> "" Then
                    DailyFileTextBox.Text = HsGetvbProSet("MtFleName") : DailyFileTextBox.Enabled = False : DailyBrowseButton.Text = "更换" : DailyPreviewButton.Enabled = True
                Else
                    DailyFileTextBox.Text = "" : DailyFileTextBox.Enabled = True : DailyBrowseButton.Text = "设置" : DailyPreviewButton.Enabled = False
                    EarlyFileTextBox.Text = "" : EarlyFileTextBox.Enabled = True : EarlyBrowseButton.Text = "设置" : EarlyPreviewButton.Enabled = False
                End If
            Else
                DailyFileTextBox.Text = "" : DailyFileTextBox.Enabled = True : DailyBrowseButton.Text = "设置" : DailyPreviewButton.Enabled = False
                EarlyFileTextBox.Text = "" : EarlyFileTextBox.Enabled = True : EarlyBrowseButton.Text = "设置" : EarlyPreviewButton.Enabled = False
            End If
            ' The early file is restored only if a daily path was accepted above. VB's And
            ' evaluates both operands, so HsGetvbProSet is called even when the daily box is
            ' empty.
            If HsGetvbProSet("ZmFleName") <> "" And Trim(DailyFileTextBox.Text) <> "" Then
                If Dir(HsGetvbProSet("ZmFleName")) <> "" Then
                    EarlyFileTextBox.Text = HsGetvbProSet("ZmFleName") : EarlyFileTextBox.Enabled = False : EarlyBrowseButton.Text = "更换" : EarlyPreviewButton.Enabled = True
                    ' Setting the combobox text raises its TextChanged handler. That handler runs
                    ' the ZmFleName check again and sets the early row's enabled state a second
                    ' time.
                    WeekendDayComboBox.Text = "星期" & ConvertWeekdayLabel(HsGetvbProSet("ZmTime"))
                Else
                    EarlyFileTextBox.Text = "" : EarlyFileTextBox.Enabled = True : EarlyBrowseButton.Text = "设置" : EarlyPreviewButton.Enabled = False
                End If
            Else
                EarlyFileTextBox.Text = "" : EarlyFileTextBox.Enabled = True : EarlyBrowseButton.Text = "设置" : EarlyPreviewButton.Enabled = False
            End If
            If HsGetvbProSet("KxFleName") <> "" Then
                If Dir(HsGetvbProSet("KxFleName")) <> "" Then
                    BreakFileTextBox.Text = HsGetvbProSet("KxFleName") : BreakFileTextBox.Enabled = False : BreakBrowseButton.Text = "更换" : BreakPreviewButton.Enabled = True
                Else
                    BreakFileTextBox.Text = "" : BreakFileTextBox.Enabled = True : BreakBrowseButton.Text = "设置" : BreakPreviewButton.Enabled = False
                End If
            Else
                BreakFileTextBox.Text = "" : BreakFileTextBox.Enabled = True : BreakBrowseButton.Text = "设置" : BreakPreviewButton.Enabled = False
            End If
            ' A stored value of 1 selects the first radio button, 0 selects the other, and 4
            ' clears both. Any other value leaves the radio buttons as they are.
            i = CInt(HsGetvbProSet("GaoZhongIs"))
            If i = 1 Then
                radiobtIsGaoZhong.Checked = True
            ElseIf i = 0 Then
                radiobtNoIsGaoZhong.Checked = True
            ElseIf i = 4 Then
                radiobtIsGaoZhong.Checked = False
                radiobtNoIsGaoZhong.Checked = False
            End If
        End If
OooO:
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles ResetButton.Click
        DailyFileTextBox.Text = "" : DailyFileTextBox.Enabled = True : DailyBrowseButton.Text = "设置" : DailyPreviewButton.Enabled = False
        EarlyFileTextBox.Text = "" : EarlyFileTextBox.Enabled = True : EarlyBrowseButton.Text = "设置" : EarlyPreviewButton.Enabled = False
        EarlyFileTextBox.Text = "" : EarlyFileTextBox.Enabled = False : EarlyBrowseButton.Text = "设置" : EarlyPreviewButton.Enabled = False
        EarlyFileTextBox.Text = "" : EarlyFileTextBox.Enabled = False : EarlyBrowseButton.Text = "设置" : EarlyPreviewButton.Enabled = False
        BreakFileTextBox.Text = "" : BreakFileTextBox.Enabled = True : BreakBrowseButton.Text = "设置" : BreakPreviewButton.Enabled = False
        WeekendDayComboBox.Text = "无"
        radiobtNoIsGaoZhong.Checked = False
        radiobtIsGaoZhong.Checked = False
        ' The UI fields are cleared first, and the stored settings are then reset through
        ' HsVbProSetReDoToZero. ResetState and HsMainTextSet run afterwards to refresh the rest of
        ' the program.
        HsVbProSetReDoToZero()
        ResetState()
        HsMainTextSet()
    End Sub


    Private Sub WeekendDayComboBox_TextChanged(sender As Object, e As EventArgs) Handles WeekendDayComboBox.TextChanged
        ' "无" empties and disables the whole early row. Any weekday restores the saved early file,
        ' but only when a daily path is present and the saved file still exists; otherwise the row
        ' is left empty and editable.
        If WeekendDayComboBox.Text = "无" Then
            EarlyFileTextBox.Text = "" : EarlyFileTextBox.Enabled = False : EarlyBrowseButton.Enabled = False : EarlyPreviewButton.Enabled = False
        ElseIf WeekendDayComboBox.Text <> "无" Then
            If HsGetvbProSet("ZmFleName") <> "" And DailyFileTextBox.Text <> "" Then
                If Dir(HsGetvbProSet("ZmFleName")) <> "" Then
                    EarlyFileTextBox.Text = HsGetvbProSet("ZmFleName") : EarlyFileTextBox.Enabled = False : EarlyBrowseButton.Enabled = True : EarlyPreviewButton.Enabled = True
                Else
                    EarlyFileTextBox.Text = "" : EarlyFileTextBox.Enabled = True : EarlyBrowseButton.Enabled = True : EarlyPreviewButton.Enabled = False : EarlyBrowseButton.Text = "设置"
                End If
            Else
                EarlyFileTextBox.Text = "" : EarlyFileTextBox.Enabled = True : EarlyBrowseButton.Enabled = True : EarlyPreviewButton.Enabled = False : EarlyBrowseButton.Text = "设置"
            End If
        End If
    End Sub

    ''' <summary>
    ''' The three TextChanged handlers link each row's preview button and browse caption to whether
    ''' its textbox holds text: "设置" when empty, "更换" otherwise.
    ''' </summary>
    Private Sub DailyFileTextBox_TextChanged(sender As Object, e As EventArgs) Handles DailyFileTextBox.TextChanged
        If DailyFileTextBox.Text = "" Then
            DailyPreviewButton.Enabled = False : DailyBrowseButton.Text = "设置"
        Else
            DailyPreviewButton.Enabled = True : DailyBrowseButton.Text = "更换"
        End If
    End Sub

    Private Sub EarlyFileTextBox_TextChanged(sender As Object, e As EventArgs) Handles EarlyFileTextBox.TextChanged
        If EarlyFileTextBox.Text = "" Then
            EarlyPreviewButton.Enabled = False : EarlyBrowseButton.Text = "设置"
        Else
            EarlyPreviewButton.Enabled = True : EarlyBrowseButton.Text = "更换"
        End If
    End Sub

    Private Sub BreakFileTextBox_TextChanged(sender As Object, e As EventArgs) Handles BreakFileTextBox.TextChanged
        If BreakFileTextBox.Text = "" Then
            BreakPreviewButton.Enabled = False : BreakBrowseButton.Text = "设置"
        Else
            BreakPreviewButton.Enabled = True : BreakBrowseButton.Text = "更换"
        End If
    End Sub

    Private Sub DailyBrowseButton_Click(sender As Object, e As EventArgs) Handles DailyBrowseButton.Click
        ' The dialog belongs to VbfrmXYBYMain and is shared by all three browse buttons. FileName
        ' is cleared before ShowDialog, so a cancelled dialog leaves it empty and the textbox
        ' unchanged.
        VbfrmXYBYMain.OpenFileDialog1.Filter = "铃声文件（*.fls)|*.fls" : VbfrmXYBYMain.OpenFileDialog1.FileName = ""
        VbfrmXYBYMain.OpenFileDialog1.ShowDialog()
        If VbfrmXYBYMain.OpenFileDialog1.FileName <> "" Then DailyFileTextBox.Text = VbfrmXYBYMain.OpenFileDialog1.FileName
    End Sub

    Private Sub EarlyBrowseButton_Click(sender As Object, e As EventArgs) Handles EarlyBrowseButton.Click
        VbfrmXYBYMain.OpenFileDialog1.Filter = "铃声文件（*.fls)|*.fls" : VbfrmXYBYMain.OpenFileDialog1.FileName = ""
        VbfrmXYBYMain.OpenFileDialog1.ShowDialog()
        If VbfrmXYBYMain.OpenFileDialog1.FileName <> "" Then
            ' Unlike the daily row, a chosen early file locks its textbox, so it can afterwards be
            ' changed only through the dialog.
            EarlyFileTextBox.Text = VbfrmXYBYMain.OpenFileDialog1.FileName : EarlyFileTextBox.Enabled = False : EarlyBrowseButton.Text = "更换" : EarlyPreviewButton.Enabled = True
        End If
    End Sub

    Private Sub BreakBrowseButton_Click(sender As Object, e As EventArgs) Handles BreakBrowseButton.Click
        ' Break files use the .fkx extension, while the daily and early rows filter for .fls.
        VbfrmXYBYMain.OpenFileDialog1.Filter = "铃声文件（*.fkx)|*.fkx" : VbfrmXYBYMain.OpenFileDialog1.FileName = ""
        VbfrmXYBYMain.OpenFileDialog1.ShowDialog()
        If VbfrmXYBYMain.OpenFileDialog1.FileName <> "" Then
            BreakFileTextBox.Text = VbfrmXYBYMain.OpenFileDialog1.FileName : BreakFileTextBox.Enabled = False : BreakBrowseButton.Text = "更换" : BreakPreviewButton.Enabled = True
        End If
    End Sub
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        Dim vbProProgressSet As Integer
        Dim vbProProgressApp As String
        Dim vbProProgressHead As FleHead
        On Error GoTo DeaD11
        ' Without a daily path nothing is written. The stored settings are reset through
        ' HsVbProSetReDoToZero and the form closes.
        If DailyFileTextBox.Text = "" Then
            HsVbProSetReDoToZero() : FileClose() : Close() : Return
        End If
        FileClose()
        ' FreeFile supplies an unused file number. The FileClose call that follows closes any open
        ' VB file handles before the settings file is opened.
        vbProProgressSet = FreeFile()
        vbProProgressApp = Application.StartupPath & "\vbProHT.set"
        vbProProgressHead = New VbModDimBuFen.FleHead
        FileClose()
        FileOpen(vbProProgressSet, vbProProgressApp, OpenMode.Random)
        With vbProProgressHead
            .Time = "0" : .Name = "Mt" : .Mpath = DailyFileTextBox.Text
        End With
        ' Record 1 always holds the daily path with Time "0" and Name "Mt".
        FilePut(vbProProgressSet, vbProProgressHead, 1)
        If EarlyFileTextBox.Text = "" Then
            With vbProProgressHead
                .Time = "0" : .Name = "Mt" : .Mpath = "" : FilePut(vbProProgressSet, vbProProgressHead, 2)
            End With
        Else
            With vbProProgressHead
                ' Right takes the last character of the combobox text, so "星期三" passes "三" to
                ' ConvertWeekdayLabel. If the combobox still reads "无", that character is what
                ' gets converted.
                .Time = ConvertWeekdayLabel(Microsoft.VisualBasic.Right(WeekendDayComboBox.Text, 1)) : .Name = "Zm" : .Mpath = EarlyFileTextBox.Text : FilePut(vbProProgressSet, vbProProgressHead, 2)
            End With
        End If
        If BreakFileTextBox.Text = "" Then
            With vbProProgressHead
                .Time = "0" : .Name = "Td" : .Mpath = "" : FilePut(vbProProgressSet, vbProProgressHead, 3)
            End With
        Else
            With vbProProgressHead
                ' Record 3's Time is "1" when a break file is set and "0" when it is empty.
                .Time = "1" : .Name = "Td" : .Mpath = BreakFileTextBox.Text : FilePut(vbProProgressSet, vbProProgressHead, 3)
            End With
        End If
        If radiobtIsGaoZhong.Checked = True Then
            With vbProProgressHead
                ' Record 5 stores the school type as Time "1", "0" or "4". These are the same
                ' codes that FrmSet_Load reads back through GaoZhongIs.
                .Time = "1" : .Name = "IsGaoZhong" : .Mpath = "高中类学校" : FilePut(vbProProgressSet, vbProProgressHead, 5)
            End With
        ElseIf radiobtNoIsGaoZhong.Checked = True Then
            With vbProProgressHead
                .Time = "0" : .Name = "NoIsGaoZhong" : .Mpath = "非高中类学校" : FilePut(vbProProgressSet, vbProProgressHead, 5)
            End With
        Else
            With vbProProgressHead
                .Time = "4" : .Name = "未设置" : .Mpath = "让软件自动运算" : FilePut(vbProProgressSet, vbProProgressHead, 5)
            End With
        End If
        FileClose()

        ' After a successful write, Save refreshes only the start menu and main text, while Apply
        ' also rebuilds the schedule.
        HsStarMeunSet("AutoClose")
        HsMainTextSet()
        Close()
        Return
DeaD11:
        ' Any failure while writing resets the stored settings and closes the form, so partially
        ' written records are not left as the saved configuration.
        HsVbProSetReDoToZero()
        Close()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Close()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles ApplyButton.Click
        Dim vbProProgressSet As Integer
        Dim vbProProgressApp As String
        Dim vbProProgressHead As FleHead
        On Error GoTo DeaD12
        If DailyFileTextBox.Text = "" Then
            HsVbProSetReDoToZero() : Close() : Return
        End If

        FileClose()
        vbProProgressSet = FreeFile()
        vbProProgressApp = Application.StartupPath & "\vbProHT.set"
        vbProProgressHead = New VbModDimBuFen.FleHead
        ' Besides closing all handles, this also closes the number FreeFile just returned, so it
        ' is unused before FileOpen.
        FileClose() : FileClose(vbProProgressSet)
        FileOpen(vbProProgressSet, vbProProgressApp, OpenMode.Random)
        With vbProProgressHead
            .Time = "0" : .Name = "Mt" : .Mpath = DailyFileTextBox.Text
        End With
        FilePut(vbProProgressSet, vbProProgressHead, 1)
        If EarlyFileTextBox.Text = "" Then
            With vbProProgressHead
                .Time = "0" : .Name = "Mt" : .Mpath = "" : FilePut(vbProProgressSet, vbProProgressHead, 2)
            End With
        Else
            With vbProProgressHead
                .Time = ConvertWeekdayLabel(Microsoft.VisualBasic.Right(WeekendDayComboBox.Text, 1)) : .Name = "Zm" : .Mpath = EarlyFileTextBox.Text : FilePut(vbProProgressSet, vbProProgressHead, 2)
            End With
        End If
        If BreakFileTextBox.Text = "" Then
            With vbProProgressHead
                ' Apply writes record 3 with Name "Kx", while Save writes "Td" for the same
                ' record.
                .Time = "0" : .Name = "Kx" : .Mpath = "" : FilePut(vbProProgressSet, vbProProgressHead, 3)
            End With
        Else
            With vbProProgressHead
                .Time = "1" : .Name = "Kx" : .Mpath = BreakFileTextBox.Text : FilePut(vbProProgressSet, vbProProgressHead, 3)
            End With
        End If
        If radiobtIsGaoZhong.Checked = True Then
            With vbProProgressHead
                .Time = "1" : .Name = "IsGaoZhong" : .Mpath = "高中类学校" : FilePut(vbProProgressSet, vbProProgressHead, 5)
            End With
        ElseIf radiobtNoIsGaoZhong.Checked = True Then
            With vbProProgressHead
                .Time = "0" : .Name = "NoIsGaoZhong" : .Mpath = "非高中类学校" : FilePut(vbProProgressSet, vbProProgressHead, 5)
            End With
        Else
            With vbProProgressHead
                .Time = "4" : .Name = "未设置" : .Mpath = "让软件自动运算" : FilePut(vbProProgressSet, vbProProgressHead, 5)
            End With
        End If
        FileClose()
        ' After the file is written, the schedule is rebuilt in this order: ResetState,
        ' ComputeWeekNumber, then HsAddPlayTime. NowTimeed receives the current time as an HHmm
        ' integer, so 14:05 becomes 1405.
        ResetState()
        ComputeWeekNumber() : HsAddPlayTime() : NowTimeed = CInt(Format(Now, "HHmm"))
        If Application.OpenForms.Count > 2 Then HsMainTextSet()
        HsStarMeunSet("AutoClose")
        HsMainTextSet()
        ' These calls run after the main text is refreshed, and they complete before the form
        ' closes.
        HsAddDayTo() : HsSetkjPlayIs() : HsAddKxPlay()

        Close()
        Return
DeaD12:
        HsVbProSetReDoToZero()
        Close()
    End Sub

    Private Sub DailyPreviewButton_Click(sender As Object, e As EventArgs) Handles DailyPreviewButton.Click
        If DailyFileTextBox.Text <> "" Then
            ' When more than three forms are open, the text, time-editing and about forms are
            ' closed before the file opens. The main form is shown afterwards if no more than two
            ' forms remain.
            If Application.OpenForms.Count > 3 Then vbfrmTextForm.Close() : VbfrmEditTime.Close() : VbfrmAboutForm.Close()
            HsOpenFile(DailyFileTextBox.Text)
            If Application.OpenForms.Count <= 2 Then VbfrmXYBYMain.Show()
        End If
    End Sub

    Private Sub EarlyPreviewButton_Click(sender As Object, e As EventArgs) Handles EarlyPreviewButton.Click
        If EarlyFileTextBox.Text <> "" Then
            ' The early and break previews close the helper forms when more than two forms are
            ' open, one fewer than the daily preview's threshold.
            If Application.OpenForms.Count > 2 Then vbfrmTextForm.Close() : VbfrmEditTime.Close() : VbfrmAboutForm.Close()
            HsOpenFile(EarlyFileTextBox.Text)
            If Application.OpenForms.Count <= 2 Then VbfrmXYBYMain.Show()
        End If
    End Sub

    ''' <summary>
    ''' This handler does not check whether BreakFileTextBox is empty before calling HsOpenFile.
    ''' </summary>
    Private Sub BreakPreviewButton_Click(sender As Object, e As EventArgs) Handles BreakPreviewButton.Click
        If Application.OpenForms.Count > 2 Then vbfrmTextForm.Close() : VbfrmEditTime.Close() : VbfrmAboutForm.Close()
        HsOpenFile(BreakFileTextBox.Text)
        If Application.OpenForms.Count <= 2 Then VbfrmXYBYMain.Show()
    End Sub


End Class
