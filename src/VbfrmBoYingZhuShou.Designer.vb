<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VbfrmBoYingZhuShou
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
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.播完关机ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AxMediaP = New AxWMPLib.AxWindowsMediaPlayer()
        Me.WebBrowser1 = New WebBrowser()
        Me.WebBrowser2 = New WebBrowser()
        Me.WebBrowser3 = New WebBrowser()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.播完关机ToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(384, 25)
        Me.MenuStrip1.TabIndex = 0
        '
        '播完关机ToolStripMenuItem
        '
        Me.播完关机ToolStripMenuItem.Name = "播完关机ToolStripMenuItem"
        Me.播完关机ToolStripMenuItem.Text = "播完关机"
        '
        'AxMediaP
        '
        Me.AxMediaP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxMediaP.Location = New System.Drawing.Point(0, 25)
        Me.AxMediaP.Name = "AxMediaP"
        Me.AxMediaP.Size = New System.Drawing.Size(384, 236)
        Me.AxMediaP.TabIndex = 1
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'VbfrmBoYingZhuShou
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 261)
        Me.Controls.Add(Me.AxMediaP)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "VbfrmBoYingZhuShou"
        Me.Text = "播音助手"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents 播完关机ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AxMediaP As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents WebBrowser1 As WebBrowser
    Friend WithEvents WebBrowser2 As WebBrowser
    Friend WithEvents WebBrowser3 As WebBrowser
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
