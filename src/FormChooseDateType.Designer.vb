<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormChooseDateType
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

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormChooseDateType))
        Me.LabelType = New System.Windows.Forms.Label()
        Me.ComboType = New System.Windows.Forms.ComboBox()
        Me.LabelFormat = New System.Windows.Forms.Label()
        Me.DateView = New System.Windows.Forms.DateTimePicker()
        Me.TextFormat = New System.Windows.Forms.TextBox()
        Me.LabelView = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelType
        '
        Me.LabelType.AutoSize = True
        Me.LabelType.Location = New System.Drawing.Point(14, 22)
        Me.LabelType.Name = "LabelType"
        Me.LabelType.Size = New System.Drawing.Size(41, 12)
        Me.LabelType.TabIndex = 0
        Me.LabelType.Text = "类型："
        '
        'ComboType
        '
        Me.ComboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboType.FormattingEnabled = True
        Me.ComboType.Items.AddRange(New Object() {"创建日期", "最后更改日期", "最后访问日期"})
        Me.ComboType.Location = New System.Drawing.Point(61, 19)
        Me.ComboType.Name = "ComboType"
        Me.ComboType.Size = New System.Drawing.Size(175, 20)
        Me.ComboType.TabIndex = 1
        '
        'LabelFormat
        '
        Me.LabelFormat.AutoSize = True
        Me.LabelFormat.Location = New System.Drawing.Point(14, 60)
        Me.LabelFormat.Name = "LabelFormat"
        Me.LabelFormat.Size = New System.Drawing.Size(41, 12)
        Me.LabelFormat.TabIndex = 2
        Me.LabelFormat.Text = "格式："
        '
        'DateView
        '
        Me.DateView.Enabled = False
        Me.DateView.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateView.Location = New System.Drawing.Point(61, 93)
        Me.DateView.Name = "DateView"
        Me.DateView.Size = New System.Drawing.Size(175, 21)
        Me.DateView.TabIndex = 3
        '
        'TextFormat
        '
        Me.TextFormat.Location = New System.Drawing.Point(61, 57)
        Me.TextFormat.Name = "TextFormat"
        Me.TextFormat.Size = New System.Drawing.Size(175, 21)
        Me.TextFormat.TabIndex = 4
        Me.TextFormat.Text = "yyyy年MM月dd日 HH时mm分"
        '
        'LabelView
        '
        Me.LabelView.AutoSize = True
        Me.LabelView.Location = New System.Drawing.Point(14, 97)
        Me.LabelView.Name = "LabelView"
        Me.LabelView.Size = New System.Drawing.Size(41, 12)
        Me.LabelView.TabIndex = 5
        Me.LabelView.Text = "预览："
        '
        'FormChooseDateType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(255, 130)
        Me.Controls.Add(Me.LabelView)
        Me.Controls.Add(Me.TextFormat)
        Me.Controls.Add(Me.DateView)
        Me.Controls.Add(Me.LabelFormat)
        Me.Controls.Add(Me.ComboType)
        Me.Controls.Add(Me.LabelType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormChooseDateType"
        Me.Text = "选择日期类型"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelType As System.Windows.Forms.Label
    Friend WithEvents ComboType As System.Windows.Forms.ComboBox
    Friend WithEvents LabelFormat As System.Windows.Forms.Label
    Friend WithEvents DateView As System.Windows.Forms.DateTimePicker
    Friend WithEvents TextFormat As System.Windows.Forms.TextBox
    Friend WithEvents LabelView As System.Windows.Forms.Label
End Class
