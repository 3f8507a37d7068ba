<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VbfrmEditTime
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
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.快选文件夹ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.填充时段ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.填充星期ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolSJG = New System.Windows.Forms.ToolStripSeparator()
        Me.填充下一节ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.上曲之后ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.预设名称ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.Size = New System.Drawing.Size(884, 461)
        Me.DataGridView1.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.快选文件夹ToolStripMenuItem, Me.填充时段ToolStripMenuItem, Me.填充星期ToolStripMenuItem, Me.ToolSJG, Me.填充下一节ToolStripMenuItem, Me.上曲之后ToolStripMenuItem, Me.预设名称ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        '快选文件夹ToolStripMenuItem
        '
        Me.快选文件夹ToolStripMenuItem.Name = "快选文件夹ToolStripMenuItem"
        Me.快选文件夹ToolStripMenuItem.Text = "快选文件夹"
        '
        '填充时段ToolStripMenuItem
        '
        Me.填充时段ToolStripMenuItem.Name = "填充时段ToolStripMenuItem"
        Me.填充时段ToolStripMenuItem.Text = "填充时段"
        '
        '填充星期ToolStripMenuItem
        '
        Me.填充星期ToolStripMenuItem.Name = "填充星期ToolStripMenuItem"
        Me.填充星期ToolStripMenuItem.Text = "填充星期"
        '
        'ToolSJG
        '
        Me.ToolSJG.Name = "ToolSJG"
        '
        '填充下一节ToolStripMenuItem
        '
        Me.填充下一节ToolStripMenuItem.Name = "填充下一节ToolStripMenuItem"
        Me.填充下一节ToolStripMenuItem.Text = "填充下一节"
        '
        '上曲之后ToolStripMenuItem
        '
        Me.上曲之后ToolStripMenuItem.Name = "上曲之后ToolStripMenuItem"
        Me.上曲之后ToolStripMenuItem.Text = "上曲之后"
        '
        '预设名称ToolStripMenuItem
        '
        Me.预设名称ToolStripMenuItem.Name = "预设名称ToolStripMenuItem"
        Me.预设名称ToolStripMenuItem.Text = "预设名称"
        '
        'VbfrmEditTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 461)
        Me.Controls.Add(Me.DataGridView1)
        Me.Name = "VbfrmEditTime"
        Me.Text = "编辑铃声"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 快选文件夹ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 填充时段ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 填充星期ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolSJG As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 填充下一节ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 上曲之后ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 预设名称ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
