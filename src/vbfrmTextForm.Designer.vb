<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class vbfrmTextForm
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
        Me.TextRTBox = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'TextRTBox
        '
        Me.TextRTBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextRTBox.Font = New System.Drawing.Font("黑体", 12.0!, System.Drawing.FontStyle.Regular)
        Me.TextRTBox.Location = New System.Drawing.Point(0, 0)
        Me.TextRTBox.Name = "TextRTBox"
        Me.TextRTBox.Size = New System.Drawing.Size(784, 461)
        Me.TextRTBox.TabIndex = 0
        Me.TextRTBox.Text = ""
        '
        'vbfrmTextForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 461)
        Me.Controls.Add(Me.TextRTBox)
        Me.Name = "vbfrmTextForm"
        Me.Text = "查看所有设置"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextRTBox As System.Windows.Forms.RichTextBox
End Class
