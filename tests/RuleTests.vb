''' <summary>
''' The rules of the modules that the jobs rest on, each path once, on files the tests make.
''' </summary>
Public Class RuleTests
    ''' <summary>
    ''' DayOfWeek counts Sunday as 0, so it is mapped to 7, giving digits 1 (Monday) through 7
    ''' (Sunday).
    ''' </summary>
    Private Shared ReadOnly TodayDigit As Integer = If(Today.DayOfWeek = DayOfWeek.Sunday, 7, CInt(Today.DayOfWeek))

    Private Shared Function Grid() As DataGridView
        Return MyProject.Forms.VbfrmEditTime.DataGridView1
    End Function

    ''' <summary>
    ''' The helper fills the slots in order, naming each path after its index, and sets bjEndLsR to
    ''' the last index. For example, Bells(800, 1650) leaves bjEndLsR at 1.
    ''' </summary>
    Private Shared Sub Bells(ParamArray times As Integer())
        ResetTimerSlots()
        For i As Integer = 0 To times.Length - 1
            szTimer(i) = times(i) : szPath(i) = "铃" & i & ".mp3"
        Next
        bjEndLsR = times.Length - 1
    End Sub

    '文件夹，其中有给定的文件
    Private Shared Function FolderWith(ParamArray names As String()) As String
        Dim folder As String = NewFolder()
        For Each name As String In names
            IO.File.WriteAllText(IO.Path.Combine(folder, name), "")
        Next
        Return folder
    End Function

    <Fact>
    Public Sub WeekNumberJoinsTodayAndTheEarlyDay()
        Run(Sub()
                ComputeWeekNumber()
                ' WeekNumber is today's digit times ten plus the early day. With no early list
                ' set, the units digit is 0, so Wednesday gives 30.
                Assert.Equal(TodayDigit * 10, WeekNumber)

                Dim early As String = IO.Path.Combine(NewFolder(), "提前.fls")
                SaveList(early, {"0730", "第一节", "上课.mp3"})
                SaveSettings("每天.fls", "", early, "星期六")
                ComputeWeekNumber()
                ' With an early day of 星期六, a Wednesday gives 36.
                Assert.Equal(TodayDigit * 10 + 6, WeekNumber)

                ' Once the early list's file is gone, the early day no longer counts and the units
                ' digit drops back to 0.
                IO.File.Delete(early)
                ComputeWeekNumber()
                Assert.Equal(TodayDigit * 10, WeekNumber)
            End Sub)
    End Sub

    <Fact>
    Public Sub PlayTimeTakesTheEarlyListOnItsDayAndTheDailyListElse()
        Run(Sub()
                Dim folder As String = NewFolder()
                Dim daily As String = IO.Path.Combine(folder, "每天.fls"), early As String = IO.Path.Combine(folder, "提前.fls")
                SaveList(daily, {"0800", "第一节", "上课.mp3"}, {"0845", "下课", "下课.mp3"})
                SaveList(early, {"0730", "第一节", "上课.mp3"})
                ' TodayDigit Mod 7 + 1 names tomorrow, with 7 wrapping to 1. The early day is
                ' therefore not today, so the daily list's two bells load and bjEndLsR is 1.
                SaveSettings(daily, "", early, "星期" & ConvertWeekdayLabel(CStr(TodayDigit Mod 7 + 1)))
                ResetState() : ComputeWeekNumber() : HsAddPlayTime()
                Assert.Equal({800, 845, 1}, {szTimer(0), szTimer(1), bjEndLsR})

                ' Now the early day is today, so only the early list's single bell, 730, loads and
                ' the status names that file.
                SaveSettings(daily, "", early, "星期" & ConvertWeekdayLabel(CStr(TodayDigit)))
                ResetState() : ComputeWeekNumber() : HsAddPlayTime()
                Assert.Equal({730, 0, 0}, {szTimer(0), szTimer(1), bjEndLsR})
                Assert.Equal("当前方案：" & early, MyProject.Forms.VbfrmXYBYMain.ToolXDangQianFangAn.Text)

                IO.File.Delete(early)
                ' TodayDigit * 11 claims that today is the early day, for example 33 on a
                ' Wednesday. The file is deleted, though, so no bells load and the status reads
                ' 设置无效.
                ResetState() : WeekNumber = TodayDigit * 11 : HsAddPlayTime()
                Assert.Equal(0, szTimer(0))
                Assert.Equal("当前方案：设置无效", MyProject.Forms.VbfrmXYBYMain.ToolXDangQianFangAn.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub BellListCheckFindsOrderAndPathErrors()
        Run(Sub()
                HsHead("fls")
                Grid().Rows(0).SetValues("0900", "第一节", "上课.mp3")
                ' 0800 after 0900 breaks the order of times. A 0000 row is exempt from that check
                ' but must still have a valid path, which 歌.wav fails.
                Grid().Rows(1).SetValues("0800", "第二节", "上课.mp3")
                Assert.Equal("No", HsIsErro(1))
                Grid().Rows(1).SetValues("0000", "音乐", "歌.wav")
                Assert.Equal("No", HsIsErro(1))
                Grid().Rows(1).Cells(2).Value = "歌.mp3"
                ' 歌.mp3 passes even though no such file is created, while 歌.wav failed.
                Assert.Equal("Ok", HsIsErro(1))
                ' Both failed checks are recorded, in the order they ran.
                Assert.Equal({"第2行的时间与前一行存在逻辑错误", "第2行的音乐路径未设置或音乐文件不存在"}, Messages)
            End Sub)
    End Sub

    ''' <summary>
    ''' Each case breaks one rule of row 1. 8 is not a weekday digit and 7 not a period mark.
    ''' 12001100 starts after it ends, and 123 fits neither the one-digit nor the eight-digit form.
    ''' The last two cases use an empty folder and a missing folder.
    ''' </summary>
    <Theory>
    <InlineData("8", "2", "a.mp3", "第1行非星期几")>
    <InlineData("3", "7", "a.mp3", "第1行非空间时间段标识")>
    <InlineData("3", "12001100", "a.mp3", "第1行存在时间逻辑错误，请修正。")>
    <InlineData("3", "123", "a.mp3", "第1行数据格式错误")>
    <InlineData("3", "2", "", "第1行目录下没有任何文件")>
    <InlineData("3", "2", Nothing, "第1行设置的目录不存在")>
    Public Sub BreakListCheckFindsTheWrongRow(weekday As String, period As String, music As String, message As String)
        Run(Sub()
                Dim folder As String = If(music Is Nothing, "/无此目录", FolderWith())
                ' In Visual Basic, Nothing compares equal to "", so no file is written for either
                ' the missing-folder case or the empty-folder case.
                If music <> "" Then IO.File.WriteAllText(IO.Path.Combine(folder, music), "")
                HsHead("fkx")
                Grid().Rows(0).SetValues(weekday, period, folder)
                Assert.Equal("No", HsIsKxErro(1))
                Assert.Equal({message}, Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub BreakListCheckFindsDuplicateRows()
        Run(Sub()
                Dim folder As String = FolderWith("a.mp3")
                HsHead("fkx")
                Grid().Rows(0).SetValues("3", "2", folder)
                Grid().Rows(1).SetValues("0", "2", folder)
                ' Weekday 0 differs from 3, so the first two rows are not duplicates. The third
                ' row repeats row 1 exactly, and the message names both rows.
                Assert.Equal("Ok", HsIsKxErro(1))
                Grid().Rows(2).SetValues("3", "2", folder)
                Assert.Equal("No", HsIsKxErro(1))
                Assert.Equal({"第3行第1行重复,即将删除..."}, Messages)
            End Sub)
    End Sub

    ''' <summary>
    ''' Pass 1 takes weekday and period, pass 2 the weekday's every-period row, pass 3 the period's
    ''' every-day row, pass 4 the 0/0 row; each list drops the row that the pass before took.
    ''' </summary>
    <Fact>
    Public Sub BreakFilesComeFromTheClosestRow()
        Run(Sub()
                ' Folder 0 mixes types: the expected result keeps a.mp3, b.wav and the upper-case
                ' g.MIDI, while c.txt is dropped.
                Dim folders As String() = {FolderWith("a.mp3", "b.wav", "c.txt", "g.MIDI"), FolderWith("d.mp3"), FolderWith("e.mp3"), FolderWith("f.mp3")}
                Dim list As String = IO.Path.Combine(NewFolder(), "课间.fkx")
                SaveSettings("每天.fls", list)
                ' 30 is Wednesday with no early day. The argument 32 pairs weekday 3 with period
                ' 2, which the 3/2 row matches directly.
                WeekNumber = 30
                Dim rows As String()() = {New String() {"0", "0", folders(3)}, New String() {"0", "2", folders(2)}, New String() {"3", "0", folders(1)}, New String() {"3", "2", folders(0)}}

                SaveList(list, rows)
                HsAddKxPlayFile(32)
                ' szPlayNum is the last filled index, 2 for three files. The files come back in no
                ' fixed order, so they are sorted before comparing.
                Assert.Equal(2, szPlayNum)
                Assert.Equal({"a.mp3", "b.wav", "g.MIDI"}, {szKxPlay(0), szKxPlay(1), szKxPlay(2)}.Select(Function(file) IO.Path.GetFileName(file)).OrderBy(Function(name) name))
                Assert.Equal("", szKxPlay(3))
                For pass As Integer = 2 To 4
                    ' Take(5 - pass) drops one more row from the end each pass. Pass 2 keeps three
                    ' rows and expects d.mp3, pass 3 keeps two and expects e.mp3, and pass 4 keeps
                    ' only the 0/0 row and expects f.mp3.
                    SaveList(list, rows.Take(5 - pass).ToArray())
                    HsAddKxPlayFile(32)
                    Assert.Equal(IO.Path.Combine(folders(pass - 1), "def".Substring(pass - 2, 1) & ".mp3"), szKxPlay(0))
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub UserBreakSlotMatchesWhenItIsNearOrUnderWay()
        Run(Sub()
                Dim folders As String() = {FolderWith("a.mp3"), FolderWith("b.AIFF"), FolderWith("c.mp3")}
                Dim list As String = IO.Path.Combine(NewFolder(), "课间.fkx")
                ' User slots give start and end as one eight-digit field. 10051030, for example,
                ' means 10:05 to 10:30.
                SaveList(list, {"3", "10051030", folders(0)}, {"0", "13001400", folders(1)}, {"0", "15001600", folders(2)})
                SaveSettings("每天.fls", list)
                ' Folder 2 is removed, yet the 1500 to 1600 slot is still expected to match below.
                IO.Directory.Delete(folders(2), True)
                WeekNumber = 30

                ' At 1000 the slot starting at 1005 is five minutes off and already matches. At
                ' 1330, the slot running from 1300 to 1400 matches. At 1200, no slot matches and
                ' the result is 0.
                NowTimeed = 1000
                Assert.Equal(1, HsUerSetKjPlayTime())
                Assert.Equal({1005, 1030}, {StarTTime, EndKxTime})
                Assert.Equal(IO.Path.Combine(folders(0), "a.mp3"), szKxPlay(0))
                NowTimeed = 1330
                Assert.Equal(1, HsUerSetKjPlayTime())
                Assert.Equal({1300, 1400}, {StarTTime, EndKxTime})
                Assert.Equal(IO.Path.Combine(folders(1), "b.AIFF"), szKxPlay(0))
                NowTimeed = 1530
                Assert.Equal(1, HsUerSetKjPlayTime())
                Assert.Equal({1500, 1600}, {StarTTime, EndKxTime})
                NowTimeed = 1200
                Assert.Equal(0, HsUerSetKjPlayTime())
            End Sub)
    End Sub

    ''' <summary>
    ''' The window is read from the named bells around the current time. At 720 it runs from 700 to
    ''' 730. At 1130 it runs from 1150 to 1210. At 1700 it runs from 1650 to 1720.
    ''' </summary>
    <Theory>
    <InlineData(720, 700, 730)>
    <InlineData(900, 855, 950)>
    <InlineData(1130, 1150, 1210)>
    <InlineData(1420, 1410, 1500)>
    <InlineData(1700, 1650, 1720)>
    Public Sub BreakWindowFollowsTheBellList(now As Integer, start As Integer, finish As Integer)
        Run(Sub()
                Dim day As String() = {"起床", "早饭", "早读", "第一节", "第二节", "第三节", "第四节", "午饭", "第五节", "第六节", "第七节", "课外活动", "晚饭"}
                Bells(630, 700, 730, 810, 855, 950, 1045, 1150, 1410, 1500, 1555, 1650, 1800)
                day.CopyTo(szName, 0)
                WeekNumber = 30 : NowTimeed = now
                HsAddKxPlay()
                Assert.Equal({start, finish}, {StarTTime, EndKxTime})
            End Sub)
    End Sub

    ''' <summary>
    ''' With the choice on, power-off comes 30 minutes after the last bell, in clock arithmetic:
    ''' 1735 becomes 1805 and 1530 becomes 1600. A last slot of 0 falls back to the 800 bell, giving
    ''' 830. With the choice off, the time is 0.
    ''' </summary>
    <Theory>
    <InlineData(1, 845, 915)>
    <InlineData(1, 1650, 1720)>
    <InlineData(1, 1530, 1600)>
    <InlineData(1, 1735, 1805)>
    <InlineData(1, 0, 830)>
    <InlineData(0, 1650, 0)>
    Public Sub PowerOffIsHalfAnHourAfterTheLastBell(chosen As Integer, lastBell As Integer, expected As Integer)
        Run(Sub()
                HsEndPlayerYesOrNo(chosen)
                Bells(800, lastBell)
                HsStarMeunSet("AutoClose")
                Assert.Equal(expected, AutoChoseTime)
                Assert.Equal(chosen = 1, MyProject.Forms.VbfrmBoYingZhuShou.播完关机ToolStripMenuItem.Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub PowerOffRecordReadsEmptyAsNoAndBadAsFive()
        Run(Sub()
                ' Record 4 holds the power-off choice. A time of "x" reads as 5. With that record
                ' in place, argument 7 returns 0, and once the file is deleted, reading with
                ' argument 2 also gives 0.
                FileOpen(1, AppFile("vbProHT.set"), OpenMode.Random)
                FilePut(1, New FleHead With {.Time = "x", .Name = "Yes", .Mpath = ""}, 4)
                FileClose(1)
                Assert.Equal(5, HsEndPlayerYesOrNo(2))
                Assert.Equal(0, HsEndPlayerYesOrNo(7))
                IO.File.Delete(AppFile("vbProHT.set"))
                Assert.Equal(0, HsEndPlayerYesOrNo(2))
            End Sub)
    End Sub

    <Fact>
    Public Sub CompactingKeepsTheEntriesAfterFourOClock()
        Run(Sub()
                ' Only 1630, the 0 entry after it, and 1700 are kept, moved to the front. The 0
                ' entry's path, 铃3.mp3, moves from slot 3 to slot 1, and bjEndLsR becomes 2.
                Bells(800, 1400, 1630, 0, 1700)
                CompactTimerEntries()
                Assert.Equal({1630, 0, 1700, 0}, szTimer.Take(4))
                Assert.Equal("铃3.mp3", szPath(1))
                Assert.Equal(2, bjEndLsR)
            End Sub)
    End Sub

    <Fact>
    Public Sub HighSchoolIsStoredOrReadFromTheBells()
        Run(Sub()
                HsVbProSetReDoToZero()
                ' A last bell of 2130 or a first bell of 550 marks a high school, while 700 to
                ' 1700 does not.
                Dim cases As New Dictionary(Of Integer(), Integer) From {{{700, 2130}, 1}, {{550, 1700}, 1}, {{700, 1700}, 0}}
                For Each item In cases
                    Bells(item.Key)
                    HsGaoZhongIs()
                    Assert.Equal(item.Value, bjGaoZhongIs)
                Next
                ' With 关灯.mp3 as the path of the 2130 bell, the same times no longer mark a high
                ' school.
                Bells(700, 2130) : szPath(1) = "关灯.mp3"
                HsGaoZhongIs()
                Assert.Equal(0, bjGaoZhongIs)
                FileOpen(1, AppFile("vbProHT.set"), OpenMode.Random)
                ' A stored record 5 marks a high school regardless of the bells.
                FilePut(1, New FleHead With {.Time = "1", .Name = "IsGaoZhong", .Mpath = "高中类学校"}, 5)
                FileClose(1)
                HsGaoZhongIs()
                Assert.Equal(1, bjGaoZhongIs)
            End Sub)
    End Sub

    <Fact>
    Public Sub BoardersAreReadFromAnEarlyOrLateBell()
        Run(Sub()
                ' A first bell of 700 or a last bell of 1900 marks boarders, while 800 to 1700
                ' does not.
                Dim cases As New Dictionary(Of Integer(), Integer) From {{{700, 1700}, 1}, {{800, 1900}, 1}, {{800, 1700}, 0}}
                For Each item In cases
                    Bells(item.Key)
                    HsZhuXiaoIs()
                    Assert.Equal(item.Value, bjZhuXiaoIs)
                Next
                ' Slot 5 lies past bjEndLsR (1), yet its 1900 still marks boarders.
                szTimer(5) = 1900
                HsZhuXiaoIs()
                Assert.Equal(1, bjZhuXiaoIs)
            End Sub)
    End Sub

    ''' <summary>
    ''' {"code":10000,"data":0} is 23 characters long. Data 0 reads as 1 and data 3 as 2. A
    ''' non-digit, a two-digit value such as 10 (24 characters) or an empty answer reads as 4.
    ''' </summary>
    <Theory>
    <InlineData("{""code"":10000,""data"":0}", 1)>
    <InlineData("{""code"":10000,""data"":3}", 2)>
    <InlineData("{""code"":10000,""data"":x}", 4)>
    <InlineData("{""code"":10000,""data"":10}", 4)>
    <InlineData("", 4)>
    Public Sub HolidayAnswerIsReadFromItsTwentyThreeCharacters(answer As String, expected As Integer)
        Run(Sub()
                MyProject.Forms.VbfrmBoYingZhuShou.WebBrowser2.DocumentText = answer
                Assert.Equal(expected, HsWebDocTexIs(2))
            End Sub)
    End Sub

    <Fact>
    Public Sub DaySettingReadsTheAnswerAndAWorkdayTomorrowResetsTheEarlyDay()
        Run(Sub()
                ResetState()
                Dim player As VbfrmBoYingZhuShou = MyProject.Forms.VbfrmBoYingZhuShou
                player.WebBrowser1.DocumentText = "{""code"":10000,""data"":1}"
                HsDayIsSet(1)
                player.WebBrowser2.DocumentText = ""
                ' An empty answer, as from a failed fetch, gives 4.
                HsDayIsSet(2)
                Assert.Equal({2, 4}, {YesterdayIs, TodayIs})

                Dim early As String = IO.Path.Combine(NewFolder(), "提前.fls")
                SaveList(early, {"0730", "第一节", "上课.mp3"})
                SaveSettings("每天.fls", "", early, "星期六")
                ComputeWeekNumber()
                ' Data 0 makes tomorrow a workday (1). The stored early day is expected to become
                ' "5", while the early file name stays.
                player.WebBrowser3.DocumentText = "{""code"":10000,""data"":0}"
                HsDayIsSet(3)
                Assert.Equal(1, TomorrowIs)
                Assert.Equal({"5", early}, {HsGetvbProSet("ZmTime"), HsGetvbProSet("ZmFleName")})
            End Sub)
    End Sub

    <Fact>
    Public Sub QuickPlayEndsHalfAnHourAfterTheAfternoonBellOrAtTheLatestSlot()
        Run(Sub()
                ResetState()
                ' With no break list set, kjPlayIs stays 0.
                HsSetkjPlayIs()
                Assert.Equal(0, kjPlayIs)

                Dim folder As String = FolderWith("a.mp3")
                Dim list As String = IO.Path.Combine(NewFolder(), "课间.fkx")
                SaveList(list, {"0", "2", folder})
                SaveSettings("每天.fls", list)
                ' The expected end is 30 minutes after the 1600 bell, giving 1630, with the start
                ' at 1600. With bells at 945 and 1650, the end is 1015.
                Bells(800, 1600, 1650, 1750)
                HsSetkjPlayIs()
                Assert.Equal({1630, 1600}, {kjPlayIs, StarTTime})
                Bells(945, 1650)
                HsSetkjPlayIs()
                Assert.Equal(1015, kjPlayIs)

                ' A user slot from 1700 to 1800 gives its own end, 1800, instead.
                SaveList(list, {"0", "17001800", folder})
                HsSetkjPlayIs()
                Assert.Equal(1800, kjPlayIs)
            End Sub)
    End Sub
End Class
