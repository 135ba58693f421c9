<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormScopeDate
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
        Me.LabelType = New System.Windows.Forms.Label
        Me.ComboType = New System.Windows.Forms.ComboBox
        Me.LabelFrom = New System.Windows.Forms.Label
        Me.LabelTo = New System.Windows.Forms.Label
        Me.DateFrom = New System.Windows.Forms.DateTimePicker
        Me.DateTo = New System.Windows.Forms.DateTimePicker
        Me.SuspendLayout()
        '
        'LabelType
        '
        Me.LabelType.AutoSize = True
        Me.LabelType.Location = New System.Drawing.Point(10, 18)
        Me.LabelType.Name = "LabelType"
        Me.LabelType.Size = New System.Drawing.Size(29, 12)
        Me.LabelType.TabIndex = 0
        Me.LabelType.Text = "按："
        '
        'ComboType
        '
        Me.ComboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboType.Items.AddRange(New Object() {"创建日期", "最后更改日期", "最后访问日期"})
        Me.ComboType.Location = New System.Drawing.Point(47, 13)
        Me.ComboType.Name = "ComboType"
        Me.ComboType.Size = New System.Drawing.Size(160, 21)
        Me.ComboType.TabIndex = 1
        '
        'LabelFrom
        '
        Me.LabelFrom.AutoSize = True
        Me.LabelFrom.Location = New System.Drawing.Point(10, 50)
        Me.LabelFrom.Name = "LabelFrom"
        Me.LabelFrom.Size = New System.Drawing.Size(29, 12)
        Me.LabelFrom.TabIndex = 2
        Me.LabelFrom.Text = "从："
        '
        'LabelTo
        '
        Me.LabelTo.AutoSize = True
        Me.LabelTo.Location = New System.Drawing.Point(10, 82)
        Me.LabelTo.Name = "LabelTo"
        Me.LabelTo.Size = New System.Drawing.Size(29, 12)
        Me.LabelTo.TabIndex = 3
        Me.LabelTo.Text = "到："
        '
        'DateFrom
        '
        Me.DateFrom.CustomFormat = "yyyy-MM-dd HH:mm:ss"
        Me.DateFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateFrom.Location = New System.Drawing.Point(47, 45)
        Me.DateFrom.Name = "DateFrom"
        Me.DateFrom.Size = New System.Drawing.Size(160, 21)
        Me.DateFrom.TabIndex = 4
        '
        'DateTo
        '
        Me.DateTo.CustomFormat = "yyyy-MM-dd HH:mm:ss"
        Me.DateTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTo.Location = New System.Drawing.Point(47, 77)
        Me.DateTo.Name = "DateTo"
        Me.DateTo.Size = New System.Drawing.Size(160, 21)
        Me.DateTo.TabIndex = 5
        '
        'FormScopeDate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(224, 111)
        Me.Controls.Add(Me.LabelType)
        Me.Controls.Add(Me.ComboType)
        Me.Controls.Add(Me.LabelFrom)
        Me.Controls.Add(Me.LabelTo)
        Me.Controls.Add(Me.DateFrom)
        Me.Controls.Add(Me.DateTo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormScopeDate"
        Me.Text = "日期范围"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelType As System.Windows.Forms.Label
    Friend WithEvents ComboType As System.Windows.Forms.ComboBox
    Friend WithEvents LabelFrom As System.Windows.Forms.Label
    Friend WithEvents LabelTo As System.Windows.Forms.Label
    Friend WithEvents DateFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTo As System.Windows.Forms.DateTimePicker
End Class
