''' <summary>
''' Runs each test on one STA thread of its own, as the program runs on its UI thread, so the forms'
''' default instances are fresh. Message boxes are closed and their texts kept; a file dialog takes
''' the next queued path. The program's folder is Application.StartupPath: its vbProHT.set,
''' temp and 课间播放 are removed after each test.
''' </summary>
Friend Module Ui
    Friend Messages As New List(Of String)
    Friend Files As New Queue(Of String)

    Friend Sub Run(ByVal test As Action)
        Dim failure As Exception = Nothing
        Dim worker As New Threading.Thread(
            Sub()
                Dim answer As New Timer With {.Interval = 100}
                AddHandler answer.Tick, AddressOf Answer_Tick
                Messages.Clear() : Files.Clear()
                answer.Start()
                Try
                    test()
                Catch ex As Exception
                    failure = ex
                Finally
                    answer.Dispose()
                    For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
                        open.Dispose()
                    Next
                    FileClose()
                    If IO.File.Exists(AppFile("vbProHT.set")) Then IO.File.Delete(AppFile("vbProHT.set"))
                    If IO.Directory.Exists(AppFile("temp")) Then IO.Directory.Delete(AppFile("temp"), True)
                    If IO.Directory.Exists(AppFile("课间播放")) Then IO.Directory.Delete(AppFile("课间播放"), True)
                End Try
            End Sub)
        worker.SetApartmentState(Threading.ApartmentState.STA)
        worker.Start()
        worker.Join()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Sub Answer_Tick(sender As Object, e As EventArgs)
        For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
            Select Case open.GetType().Name
                Case "MessageBoxForm"
                    Messages.Add(CStr(open.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(open)))
                    open.Close()
                Case "DialogForm"
                    If Files.Count = 0 Then
                        open.Close()
                    Else
                        open.Controls.OfType(Of ComboBox)().First(Function(box) box.DropDownStyle = ComboBoxStyle.DropDown).Text = Files.Dequeue()
                        open.Controls.OfType(Of Button)().First(Function(button) button.Text = "Open" OrElse button.Text = "Save").PerformClick()
                    End If
            End Select
        Next
    End Sub

    '程序所在文件夹中的文件
    Friend Function AppFile(ByVal name As String) As String
        Return IO.Path.Combine(Application.StartupPath, name)
    End Function

    '测试自己的文件夹
    Friend Function NewFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "bell-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Writes a list through the editor as the program saves an opened one: the rows go into the
    ''' grid, the title names the file and HsSaveFile("Save") writes it.
    ''' </summary>
    Friend Sub SaveList(ByVal path As String, ParamArray rows As String()())
        MyProject.Forms.VbfrmEditTime.Close()
        HsHead(IO.Path.GetExtension(path).Substring(1))
        For i As Integer = 0 To rows.Length - 1
            MyProject.Forms.VbfrmEditTime.DataGridView1.Rows(i).SetValues(rows(i))
        Next
        MyProject.Forms.VbfrmEditTime.Text = path
        HsSaveFile("Save")
        MyProject.Forms.VbfrmEditTime.Close()
    End Sub

    ''' <summary>
    ''' Opens the settings window and fills it; SaveSettings then writes vbProHT.set with its 确定.
    ''' </summary>
    Friend Function FillSettings(ByVal dailyList As String, Optional ByVal breakList As String = "", Optional ByVal earlyList As String = "", Optional ByVal weekday As String = "无") As VbfrmSet
        Dim settings As VbfrmSet = MyProject.Forms.VbfrmSet
        settings.Show()
        settings.DailyFileTextBox.Text = dailyList
        settings.WeekendDayComboBox.Text = weekday
        settings.EarlyFileTextBox.Text = earlyList
        settings.BreakFileTextBox.Text = breakList
        Return settings
    End Function

    Friend Sub SaveSettings(ByVal dailyList As String, Optional ByVal breakList As String = "", Optional ByVal earlyList As String = "", Optional ByVal weekday As String = "无")
        FillSettings(dailyList, breakList, earlyList, weekday).SaveButton.PerformClick()
    End Sub

    '处理消息直到条件成立
    Friend Sub WaitFor(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 10)
        Dim deadline As Date = Now.AddSeconds(seconds)
        Do Until done() OrElse Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub
End Module
