<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormFormat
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
        ComboListFormat = New 双龙文件批量改名.ComboList
        Me.SuspendLayout()
        '
        'ComboListFormat
        '
        Me.ComboListFormat.AutoScroll = True
        Me.ComboListFormat.BackColor = System.Drawing.Color.White
        Me.ComboListFormat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ComboListFormat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboListFormat.Location = New System.Drawing.Point(0, 0)
        Me.ComboListFormat.Name = "ComboListFormat"
        Me.ComboListFormat.Size = New System.Drawing.Size(507, 64)
        Me.ComboListFormat.TabIndex = 0
        '
        'FormFormat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(507, 64)
        Me.Controls.Add(Me.ComboListFormat)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FormFormat"
        Me.ShowInTaskbar = False
        Me.Text = "FormFormat"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComboListFormat As 双龙文件批量改名.ComboList
End Class
