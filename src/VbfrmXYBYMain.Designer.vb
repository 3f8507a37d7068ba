<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VbfrmXYBYMain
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.文件FToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.新建铃声ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.新建课间播放ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.打开ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.恢复自动保存的铃声ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.恢复自动保存的课间播放ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.保存SToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.另存为ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.退出ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.方案ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.检查ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.执行当前铃声ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.查看所有设置ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.设置播放方案ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.播完关机ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.帮助ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.关于ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolSName = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolSInsert = New System.Windows.Forms.ToolStripButton()
        Me.ToolSSaveFile = New System.Windows.Forms.ToolStripButton()
        Me.ToolSPath = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolS2Week = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolS2ShiJianDun = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolS2Folder = New System.Windows.Forms.ToolStripComboBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolXZhouMoSet = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolXDangQianFangAn = New System.Windows.Forms.ToolStripStatusLabel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.文件FToolStripMenuItem, Me.方案ToolStripMenuItem, Me.帮助ToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(984, 25)
        Me.MenuStrip1.TabIndex = 0
        '
        '文件FToolStripMenuItem
        '
        Me.文件FToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.新建铃声ToolStripMenuItem, Me.新建课间播放ToolStripMenuItem, Me.打开ToolStripMenuItem, Me.恢复自动保存的铃声ToolStripMenuItem, Me.恢复自动保存的课间播放ToolStripMenuItem, Me.保存SToolStripMenuItem, Me.另存为ToolStripMenuItem, Me.退出ToolStripMenuItem})
        Me.文件FToolStripMenuItem.Name = "文件FToolStripMenuItem"
        Me.文件FToolStripMenuItem.Text = "文件(&F)"
        '
        '新建铃声ToolStripMenuItem
        '
        Me.新建铃声ToolStripMenuItem.Name = "新建铃声ToolStripMenuItem"
        Me.新建铃声ToolStripMenuItem.Text = "新建铃声"
        '
        '新建课间播放ToolStripMenuItem
        '
        Me.新建课间播放ToolStripMenuItem.Name = "新建课间播放ToolStripMenuItem"
        Me.新建课间播放ToolStripMenuItem.Text = "新建课间播放"
        '
        '打开ToolStripMenuItem
        '
        Me.打开ToolStripMenuItem.Name = "打开ToolStripMenuItem"
        Me.打开ToolStripMenuItem.Text = "打开"
        '
        '恢复自动保存的铃声ToolStripMenuItem
        '
        Me.恢复自动保存的铃声ToolStripMenuItem.Name = "恢复自动保存的铃声ToolStripMenuItem"
        Me.恢复自动保存的铃声ToolStripMenuItem.Text = "恢复自动保存的铃声"
        '
        '恢复自动保存的课间播放ToolStripMenuItem
        '
        Me.恢复自动保存的课间播放ToolStripMenuItem.Name = "恢复自动保存的课间播放ToolStripMenuItem"
        Me.恢复自动保存的课间播放ToolStripMenuItem.Text = "恢复自动保存的课间播放"
        '
        '保存SToolStripMenuItem
        '
        Me.保存SToolStripMenuItem.Enabled = False
        Me.保存SToolStripMenuItem.Name = "保存SToolStripMenuItem"
        Me.保存SToolStripMenuItem.Text = "保存(&S)"
        '
        '另存为ToolStripMenuItem
        '
        Me.另存为ToolStripMenuItem.Enabled = False
        Me.另存为ToolStripMenuItem.Name = "另存为ToolStripMenuItem"
        Me.另存为ToolStripMenuItem.Text = "另存为"
        '
        '退出ToolStripMenuItem
        '
        Me.退出ToolStripMenuItem.Name = "退出ToolStripMenuItem"
        Me.退出ToolStripMenuItem.Text = "退出"
        '
        '方案ToolStripMenuItem
        '
        Me.方案ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.检查ToolStripMenuItem, Me.执行当前铃声ToolStripMenuItem, Me.查看所有设置ToolStripMenuItem, Me.设置播放方案ToolStripMenuItem, Me.播完关机ToolStripMenuItem})
        Me.方案ToolStripMenuItem.Name = "方案ToolStripMenuItem"
        Me.方案ToolStripMenuItem.Text = "方案"
        '
        '检查ToolStripMenuItem
        '
        Me.检查ToolStripMenuItem.Name = "检查ToolStripMenuItem"
        Me.检查ToolStripMenuItem.Text = "检查"
        '
        '执行当前铃声ToolStripMenuItem
        '
        Me.执行当前铃声ToolStripMenuItem.Name = "执行当前铃声ToolStripMenuItem"
        Me.执行当前铃声ToolStripMenuItem.Text = "执行当前铃声"
        '
        '查看所有设置ToolStripMenuItem
        '
        Me.查看所有设置ToolStripMenuItem.Name = "查看所有设置ToolStripMenuItem"
        Me.查看所有设置ToolStripMenuItem.Text = "查看所有设置"
        '
        '设置播放方案ToolStripMenuItem
        '
        Me.设置播放方案ToolStripMenuItem.Name = "设置播放方案ToolStripMenuItem"
        Me.设置播放方案ToolStripMenuItem.Text = "设置播放方案"
        '
        '播完关机ToolStripMenuItem
        '
        Me.播完关机ToolStripMenuItem.Name = "播完关机ToolStripMenuItem"
        Me.播完关机ToolStripMenuItem.Text = "播完关机"
        '
        '帮助ToolStripMenuItem
        '
        Me.帮助ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.关于ToolStripMenuItem})
        Me.帮助ToolStripMenuItem.Name = "帮助ToolStripMenuItem"
        Me.帮助ToolStripMenuItem.Text = "帮助"
        '
        '关于ToolStripMenuItem
        '
        Me.关于ToolStripMenuItem.Name = "关于ToolStripMenuItem"
        Me.关于ToolStripMenuItem.Text = "关于"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSName, Me.ToolSInsert, Me.ToolSSaveFile, Me.ToolSPath})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 25)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(984, 25)
        Me.ToolStrip1.TabIndex = 1
        '
        'ToolSName
        '
        Me.ToolSName.Name = "ToolSName"
        Me.ToolSName.Size = New System.Drawing.Size(300, 25)
        '
        'ToolSInsert
        '
        Me.ToolSInsert.Enabled = False
        Me.ToolSInsert.Name = "ToolSInsert"
        Me.ToolSInsert.Text = "插入铃声"
        '
        'ToolSSaveFile
        '
        Me.ToolSSaveFile.Enabled = False
        Me.ToolSSaveFile.Name = "ToolSSaveFile"
        Me.ToolSSaveFile.Text = "保存"
        '
        'ToolSPath
        '
        Me.ToolSPath.Name = "ToolSPath"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolS2Week, Me.ToolS2ShiJianDun, Me.ToolS2Folder})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 50)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(984, 25)
        Me.ToolStrip2.TabIndex = 2
        Me.ToolStrip2.Visible = False
        '
        'ToolS2Week
        '
        Me.ToolS2Week.Name = "ToolS2Week"
        Me.ToolS2Week.Size = New System.Drawing.Size(100, 25)
        '
        'ToolS2ShiJianDun
        '
        Me.ToolS2ShiJianDun.Name = "ToolS2ShiJianDun"
        Me.ToolS2ShiJianDun.Size = New System.Drawing.Size(220, 25)
        '
        'ToolS2Folder
        '
        Me.ToolS2Folder.Name = "ToolS2Folder"
        Me.ToolS2Folder.Size = New System.Drawing.Size(400, 25)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolXZhouMoSet, Me.ToolXDangQianFangAn})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 639)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(984, 22)
        Me.StatusStrip1.TabIndex = 3
        '
        'ToolXZhouMoSet
        '
        Me.ToolXZhouMoSet.Name = "ToolXZhouMoSet"
        Me.ToolXZhouMoSet.Text = "本周末：未设置"
        '
        'ToolXDangQianFangAn
        '
        Me.ToolXDangQianFangAn.Name = "ToolXDangQianFangAn"
        Me.ToolXDangQianFangAn.Text = "当前播放方案：未设置"
        '
        'VbfrmXYBYMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 661)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "VbfrmXYBYMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "校园播音助手"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents 文件FToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 新建铃声ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 新建课间播放ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 打开ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 恢复自动保存的铃声ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 恢复自动保存的课间播放ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 保存SToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 另存为ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 退出ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 方案ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 检查ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 执行当前铃声ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 查看所有设置ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 设置播放方案ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 播完关机ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 帮助ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 关于ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolSName As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolSInsert As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSSaveFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolSPath As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolS2Week As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolS2ShiJianDun As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolS2Folder As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolXZhouMoSet As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolXDangQianFangAn As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
