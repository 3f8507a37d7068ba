''' <summary>
''' Tests that showing the main form loads the daily list saved in the settings into szTimer, szName
''' and szPath, raises no message, and writes the JSON content-type registry key.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainFormLoadsTheDailyList()
        Run(Sub()
                Dim list As String = IO.Path.Combine(NewFolder(), "每天.fls")
                SaveList(list, {"0800", "第一节", "上课.mp3"}, {"0845", "下课", "铃声\下课.mp3"})
                SaveSettings(list)
                Dim json As String = "MIME\Database\Content Type\application/json"
                ' Passing False means no exception is raised when the key is absent, so the final
                ' assertion shows that loading the form wrote the key.
                Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree(json, False)

                MyProject.Forms.VbfrmXYBYMain.Show()

                ' The list has two rows, so the third slot stays 0.
                Assert.Equal({800, 845, 0}, {szTimer(0), szTimer(1), szTimer(2)})
                Assert.Equal({"第一节", "下课"}, {szName(0), szName(1)})
                ' The relative path "铃声\下课.mp3" is expected to be resolved under the program's
                ' media folder.
                Assert.Equal(Application.StartupPath & "\media\铃声\下课.mp3", szPath(1))
                Assert.Equal("当前方案：" & list, MyProject.Forms.VbfrmXYBYMain.ToolXDangQianFangAn.Text)
                Assert.Empty(Messages)
                Assert.Equal(&H80000, Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(json).GetValue("Encoding"))
            End Sub)
    End Sub
End Class
