<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormStrLength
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormStrLength))
        Me.LabelNum = New System.Windows.Forms.Label
        Me.UpDownNum = New System.Windows.Forms.NumericUpDown
        CType(Me.UpDownNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelNum
        '
        Me.LabelNum.AutoSize = True
        Me.LabelNum.Location = New System.Drawing.Point(12, 25)
        Me.LabelNum.Name = "LabelNum"
        Me.LabelNum.Size = New System.Drawing.Size(65, 12)
        Me.LabelNum.TabIndex = 0
        Me.LabelNum.Text = "字符个数："
        '
        'UpDownNum
        '
        Me.UpDownNum.Location = New System.Drawing.Point(83, 22)
        Me.UpDownNum.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.UpDownNum.Name = "UpDownNum"
        Me.UpDownNum.Size = New System.Drawing.Size(117, 21)
        Me.UpDownNum.TabIndex = 1
        Me.UpDownNum.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'FormStrLength
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(217, 72)
        Me.Controls.Add(Me.UpDownNum)
        Me.Controls.Add(Me.LabelNum)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormStrLength"
        Me.Text = "字符个数"
        CType(Me.UpDownNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelNum As System.Windows.Forms.Label
    Friend WithEvents UpDownNum As System.Windows.Forms.NumericUpDown
End Class
