<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormIncludeChoose
    Inherits FormDialog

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormIncludeChoose))
        Me.ComboListChoose = New 双龙文件批量改名.ComboList
        Me.SuspendLayout()
        '
        'ComboListChoose
        '
        Me.ComboListChoose.AutoScroll = True
        Me.ComboListChoose.BackColor = System.Drawing.Color.White
        Me.ComboListChoose.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ComboListChoose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboListChoose.Location = New System.Drawing.Point(0, 0)
        Me.ComboListChoose.Name = "ComboListChoose"
        Me.ComboListChoose.Size = New System.Drawing.Size(318, 167)
        Me.ComboListChoose.TabIndex = 0
        '
        'FormIncludeChoose
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(318, 167)
        Me.Controls.Add(Me.ComboListChoose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormIncludeChoose"
        Me.Text = "FormIncludeChoose"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComboListChoose As 双龙文件批量改名.ComboList
End Class
