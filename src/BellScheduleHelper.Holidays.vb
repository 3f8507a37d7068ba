' Classifies yesterday, today or tomorrow from text loaded into three WebBrowser controls and
' reshapes the bell timetable from the result. HsAddTomorrowTo starts the query for tomorrow.
' HsDayIsSet and HsWebDocTexIs read the loaded text and map one digit to 1, 2 or 4. HsDayIsSet
' then rewrites record 2 of vbProHT.set and rebuilds the shared szTimer, szName and szPath slots.
' HsGaoZhongIs and HsZhuXiaoIs derive bjGaoZhongIs and bjZhuXiaoIs from those slots, and
' CompactTimerEntries drops low entries when BjThreeDay and bjZhuXiaoIs call for it.
' HsVbProSetReDoToZero and HsEndPlayerYesOrNo read and write fixed records 1 to 5 of the same
' random-access file through FleHead.
Partial Module BellScheduleHelper


    ''' <summary>
    ''' Starts the lookup for tomorrow's date. Navigate returns before the page loads, so the reply
    ''' only appears later in WebBrowser3.DocumentText, which case 3 of HsDayIsSet and HsWebDocTexIs
    ''' read. This sub sets no result itself except on error.
    ''' </summary>
    Public Sub HsAddTomorrowTo()
        On Error GoTo ErrCosHaveErr
        ' BjTomorrow holds eight digits, the year then two each for month and day, and is appended
        ' as the date query parameter.
        BjTomorrow = Format(Date.Now.AddDays(1), "yyyyMMdd")
        ' Clears the previous reply so text left from an earlier query is not parsed as
        ' tomorrow's.
        VbfrmBoYingZhuShou.WebBrowser3.DocumentText = ""
        Dim srlGetWeb As String
        srlGetWeb = "http://api.goseek.cn/Tools/holiday?date=" & BjTomorrow
        VbfrmBoYingZhuShou.WebBrowser3.Navigate(srlGetWeb)
        Exit Sub
' Any failure marks tomorrow as unknown (4) and clears the browser text.
ErrCosHaveErr:
        TomorrowIs = 4
        VbfrmBoYingZhuShou.WebBrowser3.DocumentText = ""
    End Sub
    ''' <summary>
    ''' YesTodTom 1, 2 or 3 reads WebBrowser1, 2 or 3 and sets YesterdayIs, TodayIs or TomorrowIs;
    ''' other values parse nothing but still run the rebuild below.
    ''' </summary>
    Public Sub HsDayIsSet(ByVal YesTodTom As Integer)
        On Error GoTo HsDayIsSetIsErr
        Dim tdDoc As String
        tdDoc = ""
        Select Case YesTodTom
            Case 1
                'YestorDayIs
                tdDoc = Trim(VbfrmBoYingZhuShou.WebBrowser1.DocumentText)
                ' Blank text gives 4. Otherwise the character just before the last one decides:
                ' Right(…, 2) then Left(…, 1) picks it, so text ending "3x" yields "3". 0 or 2 map
                ' to 1, 1 or 3 map to 2. Unlike HsWebDocTexIs, no length check is made here.
                If tdDoc = "" Then
                    YesterdayIs = 4
                Else
                    tdDoc = Right(tdDoc, 2)
                    tdDoc = Left(tdDoc, 1)
                    ' InStrRev on a one-character string is nonzero only when that character is
                    ' the digit, so anything but 0 to 3 is rejected before CInt could raise.
                    If InStrRev(tdDoc, "0") = 0 And InStrRev(tdDoc, "1") = 0 And InStrRev(tdDoc, "2") = 0 And InStrRev(tdDoc, "3") = 0 Then
                        YesterdayIs = 4
                    Else
                        Select Case CInt(tdDoc)
                            Case 0, 2
                                YesterdayIs = 1
                            Case 1, 3
                                YesterdayIs = 2
                        End Select

                    End If
                End If

            ' Same parse as case 1, read from WebBrowser2 into TodayIs.
            Case 2
                'todayIs
                tdDoc = Trim(VbfrmBoYingZhuShou.WebBrowser2.DocumentText)
                If tdDoc = "" Then
                    TodayIs = 4
                Else
                    tdDoc = Right(tdDoc, 2)
                    tdDoc = Left(tdDoc, 1)
                    If InStrRev(tdDoc, "0") = 0 And InStrRev(tdDoc, "1") = 0 And InStrRev(tdDoc, "2") = 0 And InStrRev(tdDoc, "3") = 0 Then
                        TodayIs = 4
                    Else
                        Select Case CInt(tdDoc)
                            Case 0, 2
                                TodayIs = 1
                            Case 1, 3
                                TodayIs = 2
                        End Select
                    End If
                End If
            ' Same parse, read from WebBrowser3 into TomorrowIs.
            Case 3
                'tomorrowIs
                tdDoc = Trim(VbfrmBoYingZhuShou.WebBrowser3.DocumentText)
                If tdDoc = "" Then
                    TomorrowIs = 4
                Else
                    tdDoc = Right(tdDoc, 2)
                    tdDoc = Left(tdDoc, 1)
                    If InStrRev(tdDoc, "0") = 0 And InStrRev(tdDoc, "1") = 0 And InStrRev(tdDoc, "2") = 0 And InStrRev(tdDoc, "3") = 0 Then
                        TomorrowIs = 4
                    Else
                        Select Case CInt(tdDoc)
                            Case 0, 2
                                TomorrowIs = 1
                            Case 1, 3
                                TomorrowIs = 2
                        End Select
                    End If
                End If
        End Select

        '--------------------------------------------------------------------------------------
        Dim ReDoyesOrNo As Integer
        ' The last character of WeekNumber must be a digit; otherwise CInt raises and the handler
        ' exits with nothing rebuilt. A last digit of 0 skips both branches.
        ReDoyesOrNo = CInt(Right(WeekNumber, 1))

        ' This tests TomorrowIs whichever day YesTodTom parsed above.
        If TomorrowIs = 2 And ReDoyesOrNo <> 0 Then

            ' TomT numbers the weekday Monday 1 to Sunday 7. DayOfWeek gives Sunday as 0, so that
            ' case is remapped: Sunday gives 7, Wednesday gives 3.
            Dim TomT As Integer
            TomT = 0
            If Date.Today.DayOfWeek = 0 Then
                TomT = 7
            Else
                TomT = Date.Today.DayOfWeek
            End If

            Dim vbProProgressSet As Integer
            Dim vbProProgressApp As String
            Dim vbProProgressHead As FleHead
            vbProProgressSet = FreeFile()
            vbProProgressApp = Application.StartupPath & "\vbProHT.set"
            vbProProgressHead = New FleHead()
            Dim HsMainPath As String
            HsMainPath = ""

            ' Record 2 is read first so its Mpath survives, because FilePut writes the whole
            ' FleHead record. FileClose() with no argument closes every file opened through
            ' FileOpen.
            FileClose(vbProProgressSet)
            FileOpen(vbProProgressSet, vbProProgressApp, OpenMode.Random)
            FileGet(vbProProgressSet, vbProProgressHead, 2)
            HsMainPath = vbProProgressHead.Mpath
            FileClose()

            vbProProgressSet = FreeFile()
            FileOpen(vbProProgressSet, vbProProgressApp, OpenMode.Random)
            ' Record 2 gets Time set to the weekday number and Name "Zm", with Mpath unchanged.
            vbProProgressHead.Time = CStr(TomT)
            vbProProgressHead.Name = "Zm"
            vbProProgressHead.Mpath = HsMainPath
            FilePut(vbProProgressSet, vbProProgressHead, 2)
            FileClose()


            ' Order matters: slots are cleared and refilled before HsGaoZhongIs and
            ' HsZhuXiaoIs read szTimer and bjEndLsR, and the compaction check needs
            ' bjZhuXiaoIs from HsZhuXiaoIs.
            ResetTimerSlots()
            ComputeWeekNumber()
            HsAddPlayTime()

            HsGaoZhongIs()
            HsZhuXiaoIs()
            ' Both BjThreeDay values lead to the same compaction, and only when HsZhuXiaoIs has
            ' just set bjZhuXiaoIs to 1.
            If BjThreeDay = 121 And bjZhuXiaoIs = 1 Then

                CompactTimerEntries()
            End If
            If BjThreeDay = 221 And bjZhuXiaoIs = 1 Then
                CompactTimerEntries()
            End If
            HsMainTextSet()
            ' This branch also calls HsSetkjPlayIs; the TomorrowIs = 1 branch below does not.
            HsSetkjPlayIs()

        ElseIf TomorrowIs = 1 And ReDoyesOrNo <> 0 Then
            Dim vbProProgressSet As Integer
            Dim vbProProgressApp As String
            Dim vbProProgressHead As FleHead
            vbProProgressSet = FreeFile()
            vbProProgressApp = Application.StartupPath & "\vbProHT.set"
            vbProProgressHead = New FleHead()
            Dim HsMainPath As String
            HsMainPath = ""

            FileClose(vbProProgressSet)
            FileOpen(vbProProgressSet, vbProProgressApp, OpenMode.Random)
            FileGet(vbProProgressSet, vbProProgressHead, 2)
            HsMainPath = vbProProgressHead.Mpath
            FileClose()

            vbProProgressSet = FreeFile()
            FileOpen(vbProProgressSet, vbProProgressApp, OpenMode.Random)
            vbProProgressHead.Time = "5"
            vbProProgressHead.Name = "Zm"
            vbProProgressHead.Mpath = HsMainPath
            FilePut(vbProProgressSet, vbProProgressHead, 2)
            FileClose()


            ResetTimerSlots()
            ComputeWeekNumber()
            HsAddPlayTime()

            HsGaoZhongIs()
            HsZhuXiaoIs()
            If BjThreeDay = 121 And bjZhuXiaoIs = 1 Then

                CompactTimerEntries()

            End If
            If BjThreeDay = 221 And bjZhuXiaoIs = 1 Then

                CompactTimerEntries()
            End If
            HsMainTextSet()
        End If
        Exit Sub
' Errors end the sub silently. Anything already changed, including record 2, stays as written.
HsDayIsSetIsErr:


    End Sub

    ''' <summary>
    ''' Keeps only entries from the first slot whose time exceeds 1600 onward. Later entries with a
    ''' nonzero time at or below 1600 are dropped, while time-0 entries that have a path are kept.
    ''' Example: szTimer 800, 1700, 0 (with path), 1900, then an empty slot, gives bjSx = 1. The
    ''' slots become 1700, 0, 1900, with bjEndLsR = 2.
    ''' </summary>
    Public Sub CompactTimerEntries()
        On Error GoTo HsRsToPmErr
        StarTTime = 0
        EndKxTime = 0
        gEndNum = 0
        GroupCount = 0

        ' Local arrays start zeroed and empty, so any slot past t reads as time 0 with an empty
        ' path, which is what ends the copy-back loop.
        Dim Lstimer(99) As Integer
        Dim LsPath(99) As String
        Dim LsName(99) As String
        Dim i, t As Integer
        Dim bjSx As Integer
        i = 0
        t = 0
        bjSx = 0

        ' If no slot exceeds 1600, bjSx stays 0 and the scan starts at slot 0. Every nonzero time
        ' is then at most 1600 and is dropped.
        For i = 0 To 99
            If szTimer(i) > 1600 Then
                bjSx = i
                Exit For
            End If
        Next


        For i = bjSx To 99
            ' A slot with time 0 and an empty path ends the list, and nothing after it is
            ' considered.
            If szTimer(i) = 0 And szPath(i) = "" Then
                Exit For
            End If
            If szTimer(i) <> 0 And szTimer(i) > 1600 Then
                Lstimer(t) = szTimer(i)
                LsName(t) = szName(i)
                LsPath(t) = szPath(i)

                t = t + 1
            ElseIf szTimer(i) = 0 And szPath(i) <> "" Then
                Lstimer(t) = szTimer(i)
                LsName(t) = szName(i)
                LsPath(t) = szPath(i)
                t = t + 1
            End If

        Next
        ' The shared slots are reset before the kept entries are copied back starting at slot 0.
        ResetTimerSlots()
        For i = 0 To 99
            ' bjEndLsR is first set to the first empty slot, then replaced below by the highest
            ' slot with a nonzero time.
            If Lstimer(i) = 0 And LsPath(i) = "" Then
                bjEndLsR = i
                Exit For
            Else
                szTimer(i) = Lstimer(i)
                szName(i) = LsName(i)
                szPath(i) = LsPath(i)

            End If


        Next

        '获取最大结束位
        For i = 99 To 0 Step -1
            ' Exit Sub returns as soon as a nonzero time is found, so HsSetkjPlayIs below runs
            ' only when every slot's time is 0.
            If szTimer(i) <> 0 Then
                bjEndLsR = i
                Exit Sub
            End If
        Next
        '初始化kjPaly
        HsSetkjPlayIs()
' On error the slots stay as far as they were rebuilt.
HsRsToPmErr:
    End Sub

    ''' <summary>
    ''' Recreates vbProHT.set: reads record 4, deletes the file, then writes records 1 to 5 in
    ''' order. Only record 4's Time and Name carry over.
    ''' </summary>
    Public Sub HsVbProSetReDoToZero()
        On Error GoTo ErrHsSetReDoErr
        FileClose()
        Dim vbProProgressSet As Integer '定义变量vbProProgressSet
        Dim vbProProgressApp As String '定义变量vbProProgressApp
        Dim vbProProgressHead As FleHead '定义自定义类型变量vbProProgressHead
        Dim vbProProgressHeadLS As FleHead
        vbProProgressSet = FreeFile() '获取文件系统永恒的数值

        vbProProgressApp = Application.StartupPath & "\vbProHT.set"

        vbProProgressHead = New FleHead() '为结构体变量充分赋值！！！
        vbProProgressHeadLS = New FleHead()
        FileOpen(vbProProgressSet, vbProProgressApp, OpenMode.Random) '以可读可写的方式打开文件
        ' Record 4 is read before Kill because deleting the file would otherwise lose it; its
        ' Mpath is not kept.
        FileGet(vbProProgressSet, vbProProgressHeadLS, 4) '先读取值
        FileClose()

        ' Dir returns an empty string when the file is absent, so Kill runs only on an existing
        ' file.
        If Dir(vbProProgressApp) <> "" Then
            Kill(vbProProgressApp)
        End If
        vbProProgressSet = FreeFile()
        FileOpen(vbProProgressSet, vbProProgressApp, OpenMode.Random)
        vbProProgressHead.Time = "0"
        vbProProgressHead.Name = "Mt"
        vbProProgressHead.Mpath = ""
        FilePut(vbProProgressSet, vbProProgressHead, 1) 'Time=0为未赋值Time-1为赋值完成 默认0

        vbProProgressHead.Time = "0"
        vbProProgressHead.Name = "Mt"
        vbProProgressHead.Mpath = ""
        FilePut(vbProProgressSet, vbProProgressHead, 2) 'Time=0为未赋值Time-1为赋值完成 默认0

        vbProProgressHead.Time = "0"
        vbProProgressHead.Name = "Kj"
        vbProProgressHead.Mpath = ""
        FilePut(vbProProgressSet, vbProProgressHead, 3) 'Time=0为未赋值Time-1为赋值完成 默认0

        ' Record 4 gets the saved Time and Name back, for example Time "1" and Name "Yes" as
        ' written by HsEndPlayerYesOrNo(1).
        vbProProgressHead.Time = vbProProgressHeadLS.Time
        vbProProgressHead.Name = vbProProgressHeadLS.Name
        vbProProgressHead.Mpath = ""
        FilePut(vbProProgressSet, vbProProgressHead, 4)


        '设置setReDo 为未设置->4

        vbProProgressHead.Time = "4"
        ' Record 5 gets Time "4" with fixed text in Name and Mpath.
        vbProProgressHead.Name = "未设置"
        vbProProgressHead.Mpath = "让软件自动运算"
        FilePut(vbProProgressSet, vbProProgressHead, 5)
        FileClose()


        Exit Sub
' On failure every open file is closed, and records written before the error remain.
ErrHsSetReDoErr:
        FileClose()

    End Sub

    ''' <summary>
    ''' vbNum 0 or 1 stores that flag in record 4 (Time "0" with Name "NO", or Time "1" with Name
    ''' "Yes") and returns it. vbNum 2 reads record 4 back. Any other value returns 0 without
    ''' touching the file, and any error returns 5.
    ''' </summary>
    Public Function HsEndPlayerYesOrNo(ByVal vbNum As Integer) As Integer


        On Error GoTo ERROR1

        Select Case vbNum
                '0代表关闭 1代表开启 2代表：读
            Case 0
                FileClose()
                Dim vbProProgressSet As Integer '定义变量vbProProgressSet
                Dim vbProProgressApp As String '定义变量vbProProgressApp
                Dim vbProProgressHead As FleHead '定义自定义类型变量vbProProgressHead

                vbProProgressSet = FreeFile() '获取文件系统永恒的数值

                vbProProgressApp = Application.StartupPath & "\vbProHT.set"

                vbProProgressHead = New FleHead() '为结构体变量充分赋值！！！
                FileOpen(vbProProgressSet, vbProProgressApp, OpenMode.Random) '以可读可写的方式打开文件

                vbProProgressHead.Time = "0"
                vbProProgressHead.Name = "NO"
                vbProProgressHead.Mpath = "" '赋值



                FilePut(vbProProgressSet, vbProProgressHead, 4)
                FileClose()
                Return 0
            Case 1
                FileClose()
                Dim vbProProgressSet As Integer '定义变量vbProProgressSet
                Dim vbProProgressApp As String '定义变量vbProProgressApp
                Dim vbProProgressHead As FleHead '定义自定义类型变量vbProProgressHead

                vbProProgressSet = FreeFile() '获取文件系统永恒的数值

                vbProProgressApp = Application.StartupPath & "\vbProHT.set"

                vbProProgressHead = New FleHead() '为结构体变量充分赋值！！！
                FileOpen(vbProProgressSet, vbProProgressApp, OpenMode.Random) '以可读可写的方式打开文件

                vbProProgressHead.Time = "1"
                vbProProgressHead.Name = "Yes"
                vbProProgressHead.Mpath = "" '赋值



                FilePut(vbProProgressSet, vbProProgressHead, 4)
                FileClose()
                Return 1
            Case 2
                FileClose()
                Dim vbProProgressSet As Integer '定义变量vbProProgressSet
                Dim vbProProgressApp As String '定义变量vbProProgressApp
                Dim vbProProgressHead As FleHead '定义自定义类型变量vbProProgressHead

                vbProProgressSet = FreeFile() '获取文件系统永恒的数值

                vbProProgressApp = Application.StartupPath & "\vbProHT.set"

                vbProProgressHead = New FleHead() '为结构体变量充分赋值！！！
                FileOpen(vbProProgressSet, vbProProgressApp, OpenMode.Random) '以可读可写的方式打开文件

                FileGet(vbProProgressSet, vbProProgressHead, 4)
                ' A record never written reads with an empty Time, which is treated as "0" so the
                ' conversion succeeds.
                If vbProProgressHead.Time = "" Then
                    vbProProgressHead.Time = "0"
                End If
                FileClose()
                ' The string Time is converted to Integer on return. Text that is not a number
                ' raises, and the handler returns 5.
                Return vbProProgressHead.Time
            Case Else

        End Select
        ' Reached only for vbNum outside 0 to 2, so the function returns its default 0.
        Exit Function
ERROR1:
        Return 5


    End Function

    ''' <summary>
    ''' Sets bjGaoZhongIs from the slot list. It does nothing when bjEndLsR is 0 or slot 0 has no
    ''' time, leaving the previous value in place.
    ''' </summary>
    Public Sub HsGaoZhongIs()
        On Error GoTo HsGaoZhongIsErr
        If bjEndLsR = 0 Then
            Exit Sub
        ElseIf szTimer(0) = 0 Then
            Exit Sub
        End If
        ' A stored setting of 0 or 1 overrides the computation. A setting of 4, or any other
        ' value, falls through to derive the flag from the slots.
        Dim GaoZhongIs As Integer = HsGetvbProSet("GaoZhongIs")
        If GaoZhongIs = 4 Then
        ElseIf GaoZhongIs = 0 Or GaoZhongIs = 1 Then
            bjGaoZhongIs = GaoZhongIs
            Exit Sub
        End If

        Dim i As Integer = 0
        ' When the last entry's time exceeds 2100, a path without the character 灯 gives 1; with
        ' it, the entry before decides. Example: last 2130 with 灯 and previous 2000 gives 0, while
        ' previous 2110 gives 1. bjEndLsR is not 0 here, so bjEndLsR - 1 is reachable.
        If szTimer(bjEndLsR) > 2100 Then
            If InStrRev(szPath(bjEndLsR), "灯") = 0 Then
                bjGaoZhongIs = 1
            Else
                If szTimer(bjEndLsR - 1) > 2100 Then
                    bjGaoZhongIs = 1
                Else
                    bjGaoZhongIs = 0
                End If
            End If
            Exit Sub
        End If


        ' Otherwise any nonzero time at or below 600 gives 1, else 0.
        For i = 0 To 99
            If (szTimer(i) <> 0 And szTimer(i) <= 600) Then
                bjGaoZhongIs = 1
                Exit Sub
            End If
        Next
        bjGaoZhongIs = 0
        Exit Sub
' Errors set 4.
HsGaoZhongIsErr:
        bjGaoZhongIs = 4
    End Sub

    ''' <summary>
    ''' Sets bjZhuXiaoIs to 1 when slot 0 is at or below 730 or any slot exceeds 1830, else 0;
    ''' errors set 4. Skips under the same guard as HsGaoZhongIs.
    ''' </summary>
    Public Sub HsZhuXiaoIs()
        On Error GoTo HsXzOrCqIsErr
        If bjEndLsR = 0 Then
            Exit Sub
        ElseIf szTimer(0) = 0 Then
            Exit Sub
        End If

        Dim i As Integer = 0
        For i = 0 To 99
            ' The test reads slot 0 whatever i is, so the first pass settles it.
            If (szTimer(0) <= 730) Then
                bjZhuXiaoIs = 1
                Exit Sub
            End If
        Next


        ' The last entry is checked first, then the descending scan covers every slot. Example:
        ' slot 0 = 800, last entry = 1700 and slot 3 = 1900 gives 1 from the scan.
        If szTimer(bjEndLsR) > 1830 Then
            bjZhuXiaoIs = 1
            Exit Sub
        End If

        For i = 99 To 0 Step -1
            If szTimer(i) > 1830 Then
                bjZhuXiaoIs = 1
                Exit Sub
            End If
        Next
        bjZhuXiaoIs = 0
        Exit Sub
HsXzOrCqIsErr:
        bjZhuXiaoIs = 4
    End Sub

    ''' <summary>
    ''' Returns the classification without storing it. It uses the same parse as HsDayIsSet for
    ''' WebBrowser1, 2 or 3, but the trimmed text must also be exactly 23 characters. Any other
    ''' argument or error returns 4.
    ''' </summary>
    Public Function HsWebDocTexIs(ByVal YesOrTodOrTom As Integer) As Integer
        On Error GoTo HsWebDocTexIsErr
        Dim tdDoc As String
        Select Case YesOrTodOrTom
            Case 1
                tdDoc = Trim(VbfrmBoYingZhuShou.WebBrowser1.DocumentText)
                If tdDoc = "" Then
                    Return 4
                ElseIf Len(tdDoc) <> 23 Then
                    Return 4
                Else
                    tdDoc = Right(tdDoc, 2)
                    tdDoc = Left(tdDoc, 1)
                    If InStrRev(tdDoc, "0") = 0 And InStrRev(tdDoc, "1") = 0 And InStrRev(tdDoc, "2") = 0 And InStrRev(tdDoc, "3") = 0 Then
                        Return 4
                    Else
                        Select Case CInt(tdDoc)
                            Case 0, 2
                                Return 1
                            Case 1, 3
                                Return 2
                        End Select

                    End If
                End If

            Case 2
                tdDoc = Trim(VbfrmBoYingZhuShou.WebBrowser2.DocumentText)
                If tdDoc = "" Then
                    Return 4
                ElseIf Len(tdDoc) <> 23 Then
                    Return 4
                Else
                    tdDoc = Right(tdDoc, 2)
                    tdDoc = Left(tdDoc, 1)
                    If InStrRev(tdDoc, "0") = 0 And InStrRev(tdDoc, "1") = 0 And InStrRev(tdDoc, "2") = 0 And InStrRev(tdDoc, "3") = 0 Then
                        Return 4
                    Else
                        Select Case CInt(tdDoc)
                            Case 0, 2
                                Return 1
                            Case 1, 3
                                Return 2
                        End Select
                    End If
                End If
            Case 3
                tdDoc = Trim(VbfrmBoYingZhuShou.WebBrowser3.DocumentText)
                If tdDoc = "" Then
                    Return 4
                ElseIf Len(tdDoc) <> 23 Then

                    Return 4
                Else
                    tdDoc = Right(tdDoc, 2)
                    tdDoc = Left(tdDoc, 1)
                    If InStrRev(tdDoc, "0") = 0 And InStrRev(tdDoc, "1") = 0 And InStrRev(tdDoc, "2") = 0 And InStrRev(tdDoc, "3") = 0 Then
                        Return 4
                    Else
                        Select Case CInt(tdDoc)
                            Case 0, 2
                                Return 1
                            Case 1, 3
                                Return 2
                        End Select
                    End If
                End If
        End Select
        ' Reached when the argument is not 1 to 3.
        Return 4
HsWebDocTexIsErr:
        Return 4
    End Function

End Module
