' Builds the day's bell schedule from a settings file of fixed records and from schedule files,
' and keeps a startup registry entry and two MIME registry entries in place. ComputeWeekNumber
' packs today's weekday and the stored weekend day into WeekNumber. HsAddPlayTime uses WeekNumber
' to choose the regular or the weekend schedule path from vbProHT.set, loads up to 100 entries
' into the shared szTimer, szName and szPath slots, and stores the highest filled slot in
' bjEndLsR. HsGetvbProSet reads single settings records for both steps. HsAllToReDo runs the full
' refresh and calls ComputeWeekNumber before HsAddPlayTime, an order HsAddPlayTime depends on.
Imports Microsoft.Win32


Partial Module BellScheduleHelper
    ''' <summary>
    ''' WeekNumber's leading digit is today's weekday, with Sunday written as 7. Its last digit is
    ''' the ZmTime setting when the ZmFleName file exists, and 0 otherwise. For example, on
    ''' Wednesday with ZmTime "6" the value is 36, and with no weekend file it is 30.
    ''' </summary>
    Public Sub ComputeWeekNumber()
        ' DayOfWeek is 0 for Sunday, so Sunday is spelled "7" here, matching the 1–7 digits that
        ' ConvertWeekdayLabel accepts.
        If Date.Today.DayOfWeek = 0 Then
            If HsGetvbProSet("ZmFleName") <> "" Then
                If Dir(HsGetvbProSet("ZmFleName"), FileAttribute.Normal) <> "" Then
                    ' The two digit strings are joined and then parsed, so a ZmTime of "6" on
                    ' Sunday gives 76.
                    WeekNumber = CInt("7" & HsGetvbProSet("ZmTime"))
                Else
                    WeekNumber = 70
                End If
            Else
                WeekNumber = 70
            End If
        Else
            If HsGetvbProSet("ZmFleName") <> "" Then
                If Dir(HsGetvbProSet("ZmFleName"), FileAttribute.Normal) <> "" Then
                    WeekNumber = CInt(CStr(Date.Today.DayOfWeek) & HsGetvbProSet("ZmTime"))
                Else
                    WeekNumber = CInt(CStr(Date.Today.DayOfWeek) & "0")
                End If
            Else
                WeekNumber = CInt(CStr(Date.Today.DayOfWeek) & "0")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Chooses record 1 (regular) or record 2 (weekend) of vbProHT.set by comparing WeekNumber's
    ''' last digit with today. It then loads the chosen schedule file into slots 0–99 and updates
    ''' the two status labels. Any runtime error jumps to L4.
    ''' </summary>
    Public Sub HsAddPlayTime()
        Dim Counter As Integer
        Dim fh As FleHead
        On Error GoTo L4
        ' A WeekNumber of 0 leaves the slots and labels untouched.
        If WeekNumber = 0 Then Exit Sub
        ' FileClose() with no argument closes every open file, so FreeFile below returns the same
        ' number for both handles. This works only because FleLabel is always closed before
        ' FleDate is opened.
        FileClose()
        Dim FleLabel As Integer = FreeFile(), FleDate As Integer = FreeFile(), FleVbPro As String
        FleVbPro = Application.StartupPath & "\vbProHT.set"
        fh = New FleHead
        Counter = 0
        FileOpen(FleLabel, FleVbPro, OpenMode.Random, OpenAccess.Default, OpenShare.Default)
        If Date.Today.DayOfWeek = 0 Then
            ' Right turns WeekNumber into text and takes its last digit. If that digit is not 7,
            ' the weekend day is not Sunday, so the regular path in record 1 applies. For example,
            ' WeekNumber 76 selects record 2.
            If Right(WeekNumber, 1) <> 7 Then
                FileGet(FleLabel, fh, 1)
                If Dir(fh.Mpath, FileAttribute.Normal) = "" Then
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：设置无效"
                    VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：设置无效"
                    FileClose()
                    Exit Sub
                End If
                FileClose()
                VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：" & fh.Mpath
                If Dir(fh.Mpath, FileAttribute.Normal) = "" Then GoTo L0
                FileOpen(FleDate, fh.Mpath, OpenMode.Random, OpenAccess.Default, OpenShare.Default)
                Counter = 0
                ' Reads the schedule file's records in order into slots 0, 1, 2 and so on. It
                ' stops at end of file or after 100 records, whichever comes first. Record fields
                ' are not trimmed in this branch, unlike in the other three.
                Do While Not EOF(FleDate)
                    FileGet(FleDate, fh, Counter + 1)
                    szTimer(Counter) = CInt(fh.Time)
                    szName(Counter) = fh.Name
                    szPath(Counter) = Application.StartupPath & "\media\" & fh.Mpath
                    Counter += 1
                    If Counter > 99 Then Exit Do
                Loop
                FileClose()
                ' HsGetvbProSet is called only after the schedule file is closed, because its own
                ' FileClose() would close it anyway.
                If CInt(HsGetvbProSet("ZmTime")) = 0 Then
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：未设置"
                Else
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：星期" & ConvertWeekdayLabel(HsGetvbProSet("ZmTime"))
                End If
            Else
                ' When the weekend day is Sunday, record 2 holds the schedule path. A missing file
                ' falls through to the GoTo L0 check below.
                FileGet(FleLabel, fh, 2)
                If Dir(fh.Mpath, FileAttribute.Normal) = "" Then
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：设置无效"
                    VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：设置无效"
                    FileClose()
                End If
                FileClose(FleLabel)
                VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：" & fh.Mpath
                If Dir(fh.Mpath, FileAttribute.Normal) = "" Then GoTo L0
                FileOpen(FleDate, fh.Mpath, OpenMode.Random, OpenAccess.Default, OpenShare.Default)
                Counter = 0
                Do While Not EOF(FleDate)
                    FileGet(FleDate, fh, Counter + 1)
                    szTimer(Counter) = CInt(Trim(fh.Time))
                    szName(Counter) = Trim(fh.Name)
                    szPath(Counter) = Application.StartupPath & "\media\" & Trim(fh.Mpath)
                    Counter += 1
                    If Counter > 99 Then Exit Do
                Loop
                FileClose()
                If CInt(HsGetvbProSet("ZmTime")) = 0 Then
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：未设置"
                Else
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：星期" & ConvertWeekdayLabel(HsGetvbProSet("ZmTime"))
                End If
            End If
        Else
            ' On weekdays, record 2 is used only when the stored weekend digit equals today's
            ' DayOfWeek. For example, Saturday with ZmTime "6" gives WeekNumber 66, whose last
            ' digit 6 matches and selects record 2. With no weekend file, WeekNumber is 60, so
            ' record 1 is used.
            If Right(WeekNumber, 1) <> Date.Today.DayOfWeek Then
                FileGet(FleLabel, fh, 1)
                If Dir(fh.Mpath, FileAttribute.Normal) = "" Then GoTo L0
                FileClose()
                VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：" & fh.Mpath
                FileClose(FleDate)
                If Dir(fh.Mpath, FileAttribute.Normal) = "" Then GoTo L0
                FileOpen(FleDate, fh.Mpath, OpenMode.Random, OpenAccess.Default, OpenShare.Default)
                Counter = 0
                Do While Not EOF(FleDate)
                    FileGet(FleDate, fh, Counter + 1)
                    szTimer(Counter) = CInt(Trim(fh.Time))
                    szName(Counter) = Trim(fh.Name)
                    szPath(Counter) = Application.StartupPath & "\media\" & Trim(fh.Mpath)
                    Counter += 1
                    If Counter > 99 Then Exit Do
                Loop
                FileClose()
                If CInt(HsGetvbProSet("ZmTime")) = 0 Then
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：未设置"
                Else
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：星期" & ConvertWeekdayLabel(HsGetvbProSet("ZmTime"))
                End If
            Else
                ' Unlike the other branches, this one reports an invalid weekend file and exits
                ' directly instead of jumping to L0.
                FileGet(FleLabel, fh, 2)
                If Dir(fh.Mpath, FileAttribute.Normal) = "" Then
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：设置无效"
                    VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：设置无效"
                    FileClose()
                    Exit Sub
                End If
                FileClose()
                VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：" & fh.Mpath
                FileOpen(FleDate, fh.Mpath, OpenMode.Random, OpenAccess.Default, OpenShare.Default)
                Counter = 0
                Do While Not EOF(FleDate)
                    FileGet(FleDate, fh, Counter + 1)
                    szTimer(Counter) = CInt(Trim(fh.Time))
                    szName(Counter) = Trim(fh.Name)
                    szPath(Counter) = Application.StartupPath & "\media\" & Trim(fh.Mpath)
                    Counter += 1
                    If Counter > 99 Then Exit Do
                Loop
                FileClose()
                If CInt(HsGetvbProSet("ZmTime")) = 0 Then
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：未设置"
                Else
                    VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：星期" & ConvertWeekdayLabel(HsGetvbProSet("ZmTime"))
                End If
            End If
        End If
        ' Scans from slot 99 downward, so bjEndLsR becomes the highest slot with a non-zero time
        ' and a path. If the file had 15 records, the result is 14. Slots past the loaded count
        ' keep earlier values unless they were cleared beforehand.
        For Counter = 99 To 0 Step -1
            ' An empty first slot marks the whole schedule as empty. Because this test depends
            ' only on slot 0, it decides the result on the first pass.
            If szTimer(0) = 0 Then
                bjEndLsR = 0
                FileClose()
                Exit Sub
            End If
            If szTimer(Counter) <> 0 And szPath(Counter) <> "" Then
                bjEndLsR = Counter
                FileClose()
                Exit Sub
            End If
        Next
        Exit Sub
' L0 is reached when the selected schedule file does not exist.
L0:
        VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：设置无效"
        VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：设置无效"
        FileClose()
        Exit Sub
' L4 is reached from any runtime error raised after On Error, including a non-numeric Time field
' passed to CInt.
L4:
        FileClose()
        VbfrmXYBYMain.ToolXZhouMoSet.Text = "本周末：未知错误"
        VbfrmXYBYMain.ToolXDangQianFangAn.Text = "当前方案：未知错误"
    End Sub

    ''' <summary>
    ''' Clears all 100 schedule slots, so a shorter schedule loaded next leaves no stale entries for
    ''' the bjEndLsR scan to find.
    ''' </summary>
    Public Sub ResetTimerSlots()
        Dim x As Integer
        For x = 0 To 99
            szTimer(x) = 0
            szName(x) = ""
            szPath(x) = ""
        Next
    End Sub

    ''' <summary>
    ''' Clears the 100 szKxPlay entries and zeroes StarTTime and EndKxTime.
    ''' </summary>
    Public Sub ResetKxSlots()
        Dim x As Integer
        For x = 0 To 99
            szKxPlay(x) = ""
        Next
        StarTTime = 0
        EndKxTime = 0
    End Sub

    Public Sub HsAllToReDo()
        HsAutoRunApp()
        HsOpenJsonRegSet()
        ResetState()
        HsAddDayTo()
        ' WeekNumber must be computed here, before HsAddPlayTime reads it to choose a schedule.
        ComputeWeekNumber()
        HsAddPlayTime()
        HsKongXianFolder()
        HsMainTextSet()
        HsSetkjPlayIs()
    End Sub

    ''' <summary>
    ''' Makes sure the current user's Run key holds this executable's path under the named value. It
    ''' writes the value when it is missing or points to a different path. Any exception is
    ''' discarded, so a failed write goes unreported.
    ''' </summary>
    Public Sub HsAutoRunApp()
        Dim AppRunKey As RegistryKey = My.Computer.Registry.CurrentUser
        Try
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", "校园播音助手", Nothing) Is Nothing Then
                '如果不存在键则创建注册表键，并写入值
                Dim subReg As RegistryKey = AppRunKey.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
                subReg.GetAccessControl()
                subReg.SetValue("校园播音助手", Application.ExecutablePath)
                subReg.Close()
            Else
                ' The stored value is compared with the current executable path, so moving the
                ' program rewrites the entry on the next run.
                If Not (My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", "校园播音助手", Nothing) = Application.ExecutablePath) Then
                    Dim subReg As RegistryKey = AppRunKey.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
                    subReg.GetAccessControl()
                    subReg.SetValue("校园播音助手", Application.ExecutablePath)
                    subReg.Close()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' For both application/json and text/json, opens or creates the MIME key under
    ''' HKEY_CLASSES_ROOT. It sets CLSID and the Encoding DWORD only where they are absent, so
    ''' existing values are never overwritten. An exception skips the remaining writes silently.
    ''' </summary>
    Public Sub HsOpenJsonRegSet()
        Try
            Dim userRoot As RegistryKey = Registry.ClassesRoot
            Dim subkey As RegistryKey = userRoot.CreateSubKey("MIME\Database\Content Type\application/json")
            If My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\MIME\Database\Content Type\application/json", "CLSID", Nothing) Is Nothing Then
                subkey.SetValue("CLSID", "{25336920-03F9-11cf-8FD0-00AA00686F13}")
            End If
            If My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\MIME\Database\Content Type\application/json", "Encoding", Nothing) Is Nothing Then
                subkey.SetValue("Encoding", &H80000, RegistryValueKind.DWord)
            End If
            subkey.Close()
            userRoot.Close()

            Dim userRoot1 As RegistryKey = Registry.ClassesRoot
            Dim subkey1 As RegistryKey = userRoot1.CreateSubKey("MIME\Database\Content Type\text/json")
            If My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\MIME\Database\Content Type\text/json", "CLSID", Nothing) Is Nothing Then
                subkey1.SetValue("CLSID", "{25336920-03F9-11cf-8FD0-00AA00686F13}")
            End If
            If My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\MIME\Database\Content Type\text/json", "Encoding", Nothing) Is Nothing Then
                subkey1.SetValue("Encoding", &H80000, RegistryValueKind.DWord)
            End If
            subkey1.Close()
            userRoot1.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns one field of one fixed record in vbProHT.set. MtFleName maps to record 1's Mpath,
    ''' ZmFleName and ZmTime to record 2's Mpath and Time, KxFleName to record 3's Mpath, and
    ''' GaoZhongIs to record 5's Time. A missing file, an unknown key or a read error all return an
    ''' empty string.
    ''' </summary>
    Public Function HsGetvbProSet(ByVal VbStr As String) As String
        On Error GoTo L5
        If Dir(Application.StartupPath & "\vbProHT.set", FileAttribute.Normal) = "" Then Return ""
        ' This closes every open file, so callers must not hold another file open across the call.
        FileClose()
        Dim fh As FleHead, FleVbProSet As Integer = FreeFile(), FleVbPro As String = Application.StartupPath & "\vbProHT.set"
        fh = New FleHead
        FileOpen(FleVbProSet, FleVbPro, OpenMode.Random, OpenAccess.Default, OpenShare.Default)
        Select Case VbStr
            Case "MtFleName"
                FileGet(FleVbProSet, fh, 1)
                HsGetvbProSet = fh.Mpath
                FileClose()
                Exit Function
            Case "ZmFleName"
                FileGet(FleVbProSet, fh, 2)
                HsGetvbProSet = fh.Mpath
                FileClose()
                Exit Function
            Case "ZmTime"
                FileGet(FleVbProSet, fh, 2)
                HsGetvbProSet = fh.Time
                FileClose()
                Exit Function
            Case "KxFleName"
                FileGet(FleVbProSet, fh, 3)
                HsGetvbProSet = fh.Mpath
                FileClose()
                Exit Function
            Case "GaoZhongIs"
                FileGet(FleVbProSet, fh, 5)
                HsGetvbProSet = fh.Time
                FileClose()
                Exit Function
        End Select
' An unmatched key in the Select Case also reaches this point, after the file is closed.
L5:
        FileClose()
        Return ""
    End Function

    ''' <summary>
    ''' Converts in both directions between the digits "1"–"7" and the Chinese weekday characters,
    ''' with "7" paired with Sunday's character. For example, "6" gives "六" and "六" gives "6". Any
    ''' other input returns an empty string.
    ''' </summary>
    Public Function ConvertWeekdayLabel(ByVal pubWeekn As String) As String
        Select Case pubWeekn
            Case "1"
                Return "一"
            Case "2"
                Return "二"
            Case "3"
                Return "三"
            Case "4"
                Return "四"
            Case "5"
                Return "五"
            Case "6"
                Return "六"
            Case "7"
                Return "日"
            Case "一"
                Return "1"
            Case "二"
                Return "2"
            Case "三"
                Return "3"
            Case "四"
                Return "4"
            Case "五"
                Return "5"
            Case "六"
                Return "6"
            Case "日"
                Return "7"
            Case Else
                Return ""
        End Select
    End Function

End Module
