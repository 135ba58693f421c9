<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormComplement
    Inherits FormDialog

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormComplement))
        Me.LabelLength = New System.Windows.Forms.Label()
        Me.LabelFillStr = New System.Windows.Forms.Label()
        Me.UpDownLength = New System.Windows.Forms.NumericUpDown()
        Me.TextFillStr = New System.Windows.Forms.TextBox()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        CType(Me.UpDownLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelLength
        '
        Me.LabelLength.AutoSize = True
        Me.LabelLength.Location = New System.Drawing.Point(12, 17)
        Me.LabelLength.Name = "LabelLength"
        Me.LabelLength.Size = New System.Drawing.Size(41, 12)
        Me.LabelLength.TabIndex = 0
        Me.LabelLength.Text = "位数："
        '
        'LabelFillStr
        '
        Me.LabelFillStr.AutoSize = True
        Me.LabelFillStr.Location = New System.Drawing.Point(12, 52)
        Me.LabelFillStr.Name = "LabelFillStr"
        Me.LabelFillStr.Size = New System.Drawing.Size(59, 12)
        Me.LabelFillStr.TabIndex = 1
        Me.LabelFillStr.Text = "补位字符:"
        '
        'UpDownLength
        '
        Me.UpDownLength.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.UpDownLength.Location = New System.Drawing.Point(68, 13)
        Me.UpDownLength.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.UpDownLength.Name = "UpDownLength"
        Me.UpDownLength.Size = New System.Drawing.Size(120, 21)
        Me.UpDownLength.TabIndex = 2
        '
        'TextFillStr
        '
        Me.TextFillStr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextFillStr.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextFillStr.Location = New System.Drawing.Point(88, 47)
        Me.TextFillStr.Name = "TextFillStr"
        Me.TextFillStr.Size = New System.Drawing.Size(100, 21)
        Me.TextFillStr.TabIndex = 3
        Me.TextFillStr.Text = "0"
        '
        'ButtonOk
        '
        Me.ButtonOk.Location = New System.Drawing.Point(200, 10)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOk.TabIndex = 4
        Me.ButtonOk.Text = "确定"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(200, 47)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 5
        Me.ButtonCancel.Text = "取消"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'FormComplement
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(286, 84)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.TextFillStr)
        Me.Controls.Add(Me.UpDownLength)
        Me.Controls.Add(Me.LabelFillStr)
        Me.Controls.Add(Me.LabelLength)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormComplement"
        Me.Text = "补位设定"
        CType(Me.UpDownLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelLength As System.Windows.Forms.Label
    Friend WithEvents LabelFillStr As System.Windows.Forms.Label
    Friend WithEvents UpDownLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextFillStr As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
