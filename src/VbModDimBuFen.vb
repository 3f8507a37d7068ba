''' <summary>
''' Holds the program's shared schedule state as module-level globals and resets it. The szTimer,
''' szName, szPath, szKxPlay and StrA1 to StrA3 arrays each have 100 slots indexed 0 to 99. Other
''' modules read and write them directly, as the power-off menu code does with szTimer and szPath.
''' ResetState clears every slot and counter, recomputes the day stamps from the current clock and
''' restores the marker flags to their initial values. It also resets the player form's volume and
''' empties its three browser panes.
''' </summary>
Module VbModDimBuFen
    ''' <summary>
    ''' The menu module parses each entry as a time packed into HMM or HHMM digits, and treats 0 as
    ''' an empty slot.
    ''' </summary>
    Public szTimer(99) As Integer
    Public szTimered As Integer
    Public szName(99) As String
    ''' <summary>
    ''' Runs parallel to szTimer by index; a slot whose path is blank after Trim is skipped when
    ''' searching for the last scheduled slot.
    ''' </summary>
    Public szPath(99) As String
    Public RandomCount As Integer
    Public gEndNum As Integer
    Public szKxPlay(99) As String
    Public szPlayNum As Integer
    Public szGTimeed As Integer
    Public GroupCount As Integer
    Public StrA1(99) As String
    Public StrA2(99) As String
    Public StrA3(99) As String
    Public Structure FleHead
        ''文件头
        Public Time As String '开始时间
        Public Name As String '播放的文件列表
        Public Mpath As String '播放的文件夹路径
    End Structure

    Public NowTimeed As Integer
    Public WeekNumber As Integer
    Public EndKxTime As Integer
    Public StarTTime As Integer
    Public JlFolerN As Integer
    Public bjEndLsR As Integer '标记显示选择开始时间窗口时间为空，还是带之前的值'1EDIT无时间，2，Edit带时间
    Public EditListKind As Integer '编辑窗体中的文件：1为铃声(.fls)，2为课间播放(.fkx)
    ''' <summary>
    ''' Stored in the same packed HMM or HHMM form as szTimer, with 0 meaning no power-off time is
    ''' set.
    ''' </summary>
    Public AutoChoseTime As Integer = 0 '记录自动关机的时间段
    Public Sub ResetState()
        Dim i As Integer
        ' Clears all 100 slots of each parallel array so that no leftover entry survives into the
        ' next load. EditListKind and JlFolerN are not touched by this method.
        For i = 0 To 99
            VbModDimBuFen.szTimer(i) = 0
            VbModDimBuFen.szName(i) = ""
            VbModDimBuFen.szPath(i) = ""
            VbModDimBuFen.szKxPlay(i) = ""
            VbModDimBuFen.StrA1(i) = ""
            VbModDimBuFen.StrA2(i) = ""
            VbModDimBuFen.StrA3(i) = ""
        Next
        VbModDimBuFen.RandomCount = 0
        VbModDimBuFen.szTimered = 0
        VbModDimBuFen.AutoChoseTime = 0
        VbModDimBuFen.szPlayNum = 0
        VbModDimBuFen.StarTTime = 0
        VbModDimBuFen.EndKxTime = 0
        VbModDimBuFen.NowTimeed = 0
        VbModDimBuFen.WeekNumber = 0
        VbModDimBuFen.szTimered = 0
        VbModDimBuFen.szPlayNum = 0
        VbModDimBuFen.szGTimeed = 0
        VbModDimBuFen.gEndNum = 0
        VbModDimBuFen.GroupCount = 0

        ' Format returns text that is converted to the Integer field, giving an eight-digit day
        ' number. Each stamp reads the clock again, so a reset made after midnight picks up the
        ' new day.
        VbModDimBuFen.BjToday = Format(Now, "yyyyMMdd")
        VbModDimBuFen.TodayIs = 4
        VbModDimBuFen.bjEndLsR = 0
        VbModDimBuFen.BjYesterday = Format(Now.AddDays(-1), "yyyyMMdd")
        VbModDimBuFen.YesterdayIs = 4
        VbModDimBuFen.BjTomorrow = Format(Now.AddDays(1), "yyyyMMdd")
        VbModDimBuFen.TomorrowIs = 4
        VbModDimBuFen.BjThreeDay = 444

        VbModDimBuFen.bjGaoZhongIs = 4
        VbModDimBuFen.bjZhuXiaoIs = 4
        VbModDimBuFen.kjPlayIs = 2359
        ' Besides the module's globals, the reset sets the player to full volume and blanks the
        ' three browser panes on the player form.
        VbfrmBoYingZhuShou.AxMediaP.settings.volume = 100
        VbfrmBoYingZhuShou.WebBrowser1.DocumentText = ""
        VbfrmBoYingZhuShou.WebBrowser2.DocumentText = ""
        VbfrmBoYingZhuShou.WebBrowser3.DocumentText = ""

    End Sub
    ''' <summary>
    ''' These initializers run once, when the module is first used. ResetState assigns the same
    ''' values again, so a change here must be repeated there.
    ''' </summary>
    Public BjToday As Integer = Format(Now, "yyyyMMdd")
    Public TodayIs As Integer = 4
    Public BjYesterday As Integer = Format(Now.AddDays(-1), "yyyyMMdd")
    Public YesterdayIs As Integer = 4
    Public BjTomorrow As Integer = Format(Now.AddDays(1), "yyyyMMdd")
    Public TomorrowIs As Integer = 4 '时间段选择中，比较开始按钮时间段的高中日期的高中时间，0不匹配，1带后面时间，2不带后面时间 
    Public BjThreeDay As Integer = 444
    Public bjGaoZhongIs As Integer = 4
    Public bjZhuXiaoIs As Integer = 4
    Public kjPlayIs As Integer = 2359
End Module
