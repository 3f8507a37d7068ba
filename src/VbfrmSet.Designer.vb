<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VbfrmSet
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VbfrmSet))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DailyFileTextBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EarlyFileTextBox = New System.Windows.Forms.TextBox()
        Me.DailyBrowseButton = New System.Windows.Forms.Button()
        Me.DailyPreviewButton = New System.Windows.Forms.Button()
        Me.EarlyBrowseButton = New System.Windows.Forms.Button()
        Me.EarlyPreviewButton = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.WeekendDayComboBox = New System.Windows.Forms.ComboBox()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BreakFileTextBox = New System.Windows.Forms.TextBox()
        Me.BreakPreviewButton = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BreakBrowseButton = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ResetButton = New System.Windows.Forms.Button()
        Me.radiobtIsGaoZhong = New System.Windows.Forms.RadioButton()
        Me.radiobtNoIsGaoZhong = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 38)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "时间表："
        '
        'DailyFileTextBox
        '
        Me.DailyFileTextBox.Enabled = False
        Me.DailyFileTextBox.Location = New System.Drawing.Point(95, 35)
        Me.DailyFileTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.DailyFileTextBox.Name = "DailyFileTextBox"
        Me.DailyFileTextBox.Size = New System.Drawing.Size(367, 26)
        Me.DailyFileTextBox.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(7, 87)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "提前上课："
        '
        'EarlyFileTextBox
        '
        Me.EarlyFileTextBox.Enabled = False
        Me.EarlyFileTextBox.Location = New System.Drawing.Point(95, 81)
        Me.EarlyFileTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.EarlyFileTextBox.Name = "EarlyFileTextBox"
        Me.EarlyFileTextBox.Size = New System.Drawing.Size(367, 26)
        Me.EarlyFileTextBox.TabIndex = 1
        '
        'DailyBrowseButton
        '
        Me.DailyBrowseButton.Location = New System.Drawing.Point(470, 35)
        Me.DailyBrowseButton.Margin = New System.Windows.Forms.Padding(4)
        Me.DailyBrowseButton.Name = "DailyBrowseButton"
        Me.DailyBrowseButton.Size = New System.Drawing.Size(56, 27)
        Me.DailyBrowseButton.TabIndex = 2
        Me.DailyBrowseButton.Text = "更换"
        Me.DailyBrowseButton.UseVisualStyleBackColor = True
        '
        'DailyPreviewButton
        '
        Me.DailyPreviewButton.Location = New System.Drawing.Point(543, 35)
        Me.DailyPreviewButton.Margin = New System.Windows.Forms.Padding(4)
        Me.DailyPreviewButton.Name = "DailyPreviewButton"
        Me.DailyPreviewButton.Size = New System.Drawing.Size(57, 27)
        Me.DailyPreviewButton.TabIndex = 2
        Me.DailyPreviewButton.Text = "预览"
        Me.DailyPreviewButton.UseVisualStyleBackColor = True
        '
        'EarlyBrowseButton
        '
        Me.EarlyBrowseButton.Location = New System.Drawing.Point(470, 81)
        Me.EarlyBrowseButton.Margin = New System.Windows.Forms.Padding(4)
        Me.EarlyBrowseButton.Name = "EarlyBrowseButton"
        Me.EarlyBrowseButton.Size = New System.Drawing.Size(56, 27)
        Me.EarlyBrowseButton.TabIndex = 2
        Me.EarlyBrowseButton.Text = "更换"
        Me.EarlyBrowseButton.UseVisualStyleBackColor = True
        '
        'EarlyPreviewButton
        '
        Me.EarlyPreviewButton.Location = New System.Drawing.Point(543, 81)
        Me.EarlyPreviewButton.Margin = New System.Windows.Forms.Padding(4)
        Me.EarlyPreviewButton.Name = "EarlyPreviewButton"
        Me.EarlyPreviewButton.Size = New System.Drawing.Size(57, 28)
        Me.EarlyPreviewButton.TabIndex = 2
        Me.EarlyPreviewButton.Text = "预览"
        Me.EarlyPreviewButton.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.Location = New System.Drawing.Point(7, 138)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "本周末是："
        '
        'WeekendDayComboBox
        '
        Me.WeekendDayComboBox.FormattingEnabled = True
        Me.WeekendDayComboBox.Location = New System.Drawing.Point(95, 130)
        Me.WeekendDayComboBox.Margin = New System.Windows.Forms.Padding(4)
        Me.WeekendDayComboBox.Name = "WeekendDayComboBox"
        Me.WeekendDayComboBox.Size = New System.Drawing.Size(126, 28)
        Me.WeekendDayComboBox.TabIndex = 3
        '
        'ApplyButton
        '
        Me.ApplyButton.Location = New System.Drawing.Point(26, 543)
        Me.ApplyButton.Margin = New System.Windows.Forms.Padding(4)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(89, 28)
        Me.ApplyButton.TabIndex = 2
        Me.ApplyButton.Text = "执行"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(364, 543)
        Me.CloseButton.Margin = New System.Windows.Forms.Padding(4)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(83, 28)
        Me.CloseButton.TabIndex = 2
        Me.CloseButton.Text = "取消"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(538, 543)
        Me.SaveButton.Margin = New System.Windows.Forms.Padding(4)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(86, 28)
        Me.SaveButton.TabIndex = 2
        Me.SaveButton.Text = "确定"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(14, 26)
        Me.RichTextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(586, 255)
        Me.RichTextBox1.TabIndex = 4
        Me.RichTextBox1.Text = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radiobtNoIsGaoZhong)
        Me.GroupBox1.Controls.Add(Me.radiobtIsGaoZhong)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.DailyFileTextBox)
        Me.GroupBox1.Controls.Add(Me.WeekendDayComboBox)
        Me.GroupBox1.Controls.Add(Me.DailyBrowseButton)
        Me.GroupBox1.Controls.Add(Me.DailyPreviewButton)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.BreakFileTextBox)
        Me.GroupBox1.Controls.Add(Me.EarlyFileTextBox)
        Me.GroupBox1.Controls.Add(Me.BreakPreviewButton)
        Me.GroupBox1.Controls.Add(Me.EarlyPreviewButton)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.BreakBrowseButton)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.EarlyBrowseButton)
        Me.GroupBox1.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(614, 230)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "各项设置："
        '
        'BreakFileTextBox
        '
        Me.BreakFileTextBox.Enabled = False
        Me.BreakFileTextBox.Location = New System.Drawing.Point(94, 187)
        Me.BreakFileTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.BreakFileTextBox.Name = "BreakFileTextBox"
        Me.BreakFileTextBox.Size = New System.Drawing.Size(367, 26)
        Me.BreakFileTextBox.TabIndex = 1
        '
        'BreakPreviewButton
        '
        Me.BreakPreviewButton.Location = New System.Drawing.Point(543, 185)
        Me.BreakPreviewButton.Margin = New System.Windows.Forms.Padding(4)
        Me.BreakPreviewButton.Name = "BreakPreviewButton"
        Me.BreakPreviewButton.Size = New System.Drawing.Size(57, 28)
        Me.BreakPreviewButton.TabIndex = 2
        Me.BreakPreviewButton.Text = "预览"
        Me.BreakPreviewButton.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 190)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "课间播放："
        '
        'BreakBrowseButton
        '
        Me.BreakBrowseButton.Location = New System.Drawing.Point(470, 185)
        Me.BreakBrowseButton.Margin = New System.Windows.Forms.Padding(4)
        Me.BreakBrowseButton.Name = "BreakBrowseButton"
        Me.BreakBrowseButton.Size = New System.Drawing.Size(56, 27)
        Me.BreakBrowseButton.TabIndex = 2
        Me.BreakBrowseButton.Text = "更换"
        Me.BreakBrowseButton.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RichTextBox1)
        Me.GroupBox2.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 248)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(614, 288)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "设置说明："
        '
        'ResetButton
        '
        Me.ResetButton.Location = New System.Drawing.Point(200, 543)
        Me.ResetButton.Name = "ResetButton"
        Me.ResetButton.Size = New System.Drawing.Size(87, 28)
        Me.ResetButton.TabIndex = 6
        Me.ResetButton.Text = "重置"
        Me.ResetButton.UseVisualStyleBackColor = True
        '
        'radiobtIsGaoZhong
        '
        Me.radiobtIsGaoZhong.AutoSize = True
        Me.radiobtIsGaoZhong.Location = New System.Drawing.Point(439, 136)
        Me.radiobtIsGaoZhong.Name = "radiobtIsGaoZhong"
        Me.radiobtIsGaoZhong.Size = New System.Drawing.Size(69, 24)
        Me.radiobtIsGaoZhong.TabIndex = 4
        Me.radiobtIsGaoZhong.Text = "是高中"
        Me.radiobtIsGaoZhong.UseVisualStyleBackColor = True
        '
        'radiobtNoIsGaoZhong
        '
        Me.radiobtNoIsGaoZhong.AutoSize = True
        Me.radiobtNoIsGaoZhong.Location = New System.Drawing.Point(526, 136)
        Me.radiobtNoIsGaoZhong.Name = "radiobtNoIsGaoZhong"
        Me.radiobtNoIsGaoZhong.Size = New System.Drawing.Size(69, 24)
        Me.radiobtNoIsGaoZhong.TabIndex = 4
        Me.radiobtNoIsGaoZhong.Text = "非高中"
        Me.radiobtNoIsGaoZhong.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.Location = New System.Drawing.Point(238, 140)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(177, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "第一次设置好后会自动调休"
        '
        'VbfrmSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(637, 586)
        Me.Controls.Add(Me.ResetButton)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ApplyButton)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VbfrmSet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "设置播放方案"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DailyFileTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EarlyFileTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DailyBrowseButton As System.Windows.Forms.Button
    Friend WithEvents DailyPreviewButton As System.Windows.Forms.Button
    Friend WithEvents EarlyBrowseButton As System.Windows.Forms.Button
    Friend WithEvents EarlyPreviewButton As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents WeekendDayComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BreakFileTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BreakPreviewButton As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BreakBrowseButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ResetButton As System.Windows.Forms.Button
    Friend WithEvents radiobtNoIsGaoZhong As RadioButton
    Friend WithEvents radiobtIsGaoZhong As RadioButton
    Friend WithEvents Label4 As Label
End Class
