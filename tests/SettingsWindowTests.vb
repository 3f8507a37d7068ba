''' <summary>
''' The settings window VbfrmSet through its buttons, on vbProHT.set and lists the tests make.
''' </summary>
Public Class SettingsWindowTests
    ''' <summary>
    ''' Builds three lists in a fresh temp folder and returns them in the order daily, early, break;
    ''' Fill and the assertions index them by that order.
    ''' </summary>
    Private Shared Function Lists() As String()
        Dim folder As String = NewFolder()
        ' The empty a.mp3 gives the folder named in the break list's third cell a file to hold.
        IO.File.WriteAllText(IO.Path.Combine(folder, "a.mp3"), "")
        Dim daily As String = IO.Path.Combine(folder, "每天.fls"), early As String = IO.Path.Combine(folder, "提前.fls"), breaks As String = IO.Path.Combine(folder, "课间.fkx")
        SaveList(daily, {"0800", "第一节", "上课.mp3"})
        SaveList(early, {"0730", "第一节", "上课.mp3"})
        SaveList(breaks, {"0", "0", folder})
        Return {daily, early, breaks}
    End Function

    ''' <summary>
    ''' FillSettings takes daily, break, early, so files(0), files(2) and files(1) are passed in
    ''' that order. The radio button is checked so that GaoZhongIs is saved as well.
    ''' </summary>
    Private Shared Function Fill(ByVal files As String(), ByVal weekday As String) As VbfrmSet
        Dim settings As VbfrmSet = FillSettings(files(0), files(2), files(1), weekday)
        settings.radiobtIsGaoZhong.Checked = True
        Return settings
    End Function

    <Fact>
    Public Sub OkWritesTheRecordsAndTheWindowShowsThemAgain()
        Run(Sub()
                Dim files As String() = Lists()
                Fill(files, "星期六").SaveButton.PerformClick()

                ' With Saturday chosen, ZmTime is expected to be "6", and the checked radio button
                ' is expected to be stored as GaoZhongIs "1".
                Assert.Equal({files(0), files(1), "6", files(2), "1"}, {HsGetvbProSet("MtFleName"), HsGetvbProSet("ZmFleName"), HsGetvbProSet("ZmTime"), HsGetvbProSet("KxFleName"), HsGetvbProSet("GaoZhongIs")})
                ' Showing the window again must read every record back into its box.
                Dim settings As VbfrmSet = MyProject.Forms.VbfrmSet
                settings.Show()
                Assert.Equal({files(0), files(1), "星期六", files(2)}, {settings.DailyFileTextBox.Text, settings.EarlyFileTextBox.Text, settings.WeekendDayComboBox.Text, settings.BreakFileTextBox.Text})
                Assert.True(settings.radiobtIsGaoZhong.Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub ApplyWritesTheRecordsAndLoadsTodaysBells()
        Run(Sub()
                Dim files As String() = Lists()
                ' DayOfWeek counts Sunday as 0, so Sunday is mapped to 7, while Monday to Saturday
                ' stay 1 to 6.
                Dim weekday As Integer = If(Today.DayOfWeek = DayOfWeek.Sunday, 7, CInt(Today.DayOfWeek))
                ' Choosing today as the early day makes Apply load the early list rather than the
                ' daily one.
                Fill(files, "星期" & ConvertWeekdayLabel(CStr(weekday))).ApplyButton.PerformClick()

                Assert.Equal(files(1), HsGetvbProSet("ZmFleName"))
                ' On a Wednesday, weekday is 3, so WeekNumber must be 33.
                Assert.Equal(weekday * 11, WeekNumber)
                ' 730 comes from the early list's "0730", not the daily list's "0800".
                Assert.Equal(730, szTimer(0))
                Assert.Equal("当前方案：" & files(1), MyProject.Forms.VbfrmXYBYMain.ToolXDangQianFangAn.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ResetEmptiesTheFileButKeepsThePowerOffChoice()
        Run(Sub()
                Fill(Lists(), "星期六").SaveButton.PerformClick()
                HsEndPlayerYesOrNo(1)
                Dim settings As VbfrmSet = MyProject.Forms.VbfrmSet
                settings.Show()

                settings.ResetButton.PerformClick()

                ' Appending "" turns a record that reads back as Nothing into "" so it compares
                ' equal.
                Assert.Equal({"", "", "", "4"}, {HsGetvbProSet("MtFleName") & "", HsGetvbProSet("ZmFleName") & "", HsGetvbProSet("KxFleName") & "", HsGetvbProSet("GaoZhongIs")})
                ' The power-off value stored before the reset must still be returned after it.
                Assert.Equal(1, HsEndPlayerYesOrNo(2))
                Assert.Equal({"", "无"}, {settings.DailyFileTextBox.Text, settings.WeekendDayComboBox.Text})
            End Sub)
    End Sub

    <Fact>
    Public Sub CancelWritesNothing()
        Run(Sub()
                Fill(Lists(), "星期六").CloseButton.PerformClick()

                ' Run deletes vbProHT.set after every test, so the file can exist here only if
                ' closing wrote it.
                Assert.False(IO.File.Exists(AppFile("vbProHT.set")))
            End Sub)
    End Sub

    <Fact>
    Public Sub SavedListThatIsGoneIsNotShown()
        Run(Sub()
                Dim files As String() = Lists()
                Fill(files, "星期六").SaveButton.PerformClick()
                IO.File.Delete(files(0))

                Dim settings As VbfrmSet = MyProject.Forms.VbfrmSet
                settings.Show()

                ' The deleted daily list leaves its box empty and editable, while the break list,
                ' still on disk, is shown.
                Assert.Equal("", settings.DailyFileTextBox.Text)
                Assert.True(settings.DailyFileTextBox.Enabled)
                Assert.Equal(files(2), settings.BreakFileTextBox.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub PreviewOpensTheListInTheEditor()
        Run(Sub()
                Dim files As String() = Lists()
                Fill(files, "星期六").SaveButton.PerformClick()
                Dim settings As VbfrmSet = MyProject.Forms.VbfrmSet
                settings.Show()

                settings.BreakPreviewButton.PerformClick()

                Assert.Equal(files(2), MyProject.Forms.VbfrmEditTime.Text)
                ' The first cell of row 0 holds the "0" that Lists wrote into the break list's
                ' first row.
                Assert.Equal("0", MyProject.Forms.VbfrmEditTime.DataGridView1.Rows(0).Cells("A1").Value)
                Assert.True(MyProject.Forms.VbfrmXYBYMain.ToolStrip2.Visible)
            End Sub)
    End Sub
End Class
