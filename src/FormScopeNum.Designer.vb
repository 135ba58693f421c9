<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormScopeNum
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
        Me.LabelFrom = New System.Windows.Forms.Label
        Me.LabelTo = New System.Windows.Forms.Label
        Me.UpDownFrom = New System.Windows.Forms.NumericUpDown
        Me.UpDownTo = New System.Windows.Forms.NumericUpDown
        CType(Me.UpDownFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelFrom
        '
        Me.LabelFrom.AutoSize = True
        Me.LabelFrom.Location = New System.Drawing.Point(10, 18)
        Me.LabelFrom.Name = "LabelFrom"
        Me.LabelFrom.Size = New System.Drawing.Size(29, 12)
        Me.LabelFrom.TabIndex = 0
        Me.LabelFrom.Text = "从："
        '
        'LabelTo
        '
        Me.LabelTo.AutoSize = True
        Me.LabelTo.Location = New System.Drawing.Point(10, 50)
        Me.LabelTo.Name = "LabelTo"
        Me.LabelTo.Size = New System.Drawing.Size(29, 12)
        Me.LabelTo.TabIndex = 1
        Me.LabelTo.Text = "到："
        '
        'UpDownFrom
        '
        Me.UpDownFrom.Location = New System.Drawing.Point(47, 13)
        Me.UpDownFrom.Maximum = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.UpDownFrom.Name = "UpDownFrom"
        Me.UpDownFrom.Size = New System.Drawing.Size(120, 21)
        Me.UpDownFrom.TabIndex = 2
        Me.UpDownFrom.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'UpDownTo
        '
        Me.UpDownTo.Location = New System.Drawing.Point(47, 45)
        Me.UpDownTo.Maximum = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.UpDownTo.Name = "UpDownTo"
        Me.UpDownTo.Size = New System.Drawing.Size(120, 21)
        Me.UpDownTo.TabIndex = 3
        Me.UpDownTo.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'FormScopeNum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(184, 79)
        Me.Controls.Add(Me.LabelFrom)
        Me.Controls.Add(Me.LabelTo)
        Me.Controls.Add(Me.UpDownFrom)
        Me.Controls.Add(Me.UpDownTo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormScopeNum"
        Me.Text = "数字范围"
        CType(Me.UpDownFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelFrom As System.Windows.Forms.Label
    Friend WithEvents LabelTo As System.Windows.Forms.Label
    Friend WithEvents UpDownFrom As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDownTo As System.Windows.Forms.NumericUpDown
End Class
