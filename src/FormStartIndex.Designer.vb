<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormStartIndex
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormStartIndex))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.LabelNum = New System.Windows.Forms.Label
        Me.UpDownNum = New System.Windows.Forms.NumericUpDown
        Me.LabelFill = New System.Windows.Forms.Label
        Me.UpDownFill = New System.Windows.Forms.NumericUpDown
        Me.LabelFillString = New System.Windows.Forms.Label
        Me.TextFillString = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.UpDownNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownFill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(73, 86)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 21)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "确定"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "取消"
        '
        'LabelNum
        '
        Me.LabelNum.AutoSize = True
        Me.LabelNum.Location = New System.Drawing.Point(12, 19)
        Me.LabelNum.Name = "LabelNum"
        Me.LabelNum.Size = New System.Drawing.Size(41, 12)
        Me.LabelNum.TabIndex = 1
        Me.LabelNum.Text = "起始："
        '
        'UpDownNum
        '
        Me.UpDownNum.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.UpDownNum.Location = New System.Drawing.Point(59, 17)
        Me.UpDownNum.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.UpDownNum.Name = "UpDownNum"
        Me.UpDownNum.Size = New System.Drawing.Size(157, 21)
        Me.UpDownNum.TabIndex = 2
        '
        'LabelFill
        '
        Me.LabelFill.AutoSize = True
        Me.LabelFill.Location = New System.Drawing.Point(13, 54)
        Me.LabelFill.Name = "LabelFill"
        Me.LabelFill.Size = New System.Drawing.Size(41, 12)
        Me.LabelFill.TabIndex = 3
        Me.LabelFill.Text = "补位："
        '
        'UpDownFill
        '
        Me.UpDownFill.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.UpDownFill.Location = New System.Drawing.Point(59, 50)
        Me.UpDownFill.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.UpDownFill.Name = "UpDownFill"
        Me.UpDownFill.Size = New System.Drawing.Size(38, 21)
        Me.UpDownFill.TabIndex = 4
        '
        'LabelFillString
        '
        Me.LabelFillString.AutoSize = True
        Me.LabelFillString.Location = New System.Drawing.Point(103, 54)
        Me.LabelFillString.Name = "LabelFillString"
        Me.LabelFillString.Size = New System.Drawing.Size(65, 12)
        Me.LabelFillString.TabIndex = 5
        Me.LabelFillString.Text = "补位字符："
        '
        'TextFillString
        '
        Me.TextFillString.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextFillString.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextFillString.Location = New System.Drawing.Point(165, 50)
        Me.TextFillString.Name = "TextFillString"
        Me.TextFillString.Size = New System.Drawing.Size(51, 21)
        Me.TextFillString.TabIndex = 6
        Me.TextFillString.Text = "0"
        '
        'FormStartIndex
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(231, 124)
        Me.Controls.Add(Me.TextFillString)
        Me.Controls.Add(Me.LabelFillString)
        Me.Controls.Add(Me.UpDownFill)
        Me.Controls.Add(Me.LabelFill)
        Me.Controls.Add(Me.UpDownNum)
        Me.Controls.Add(Me.LabelNum)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormStartIndex"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "请输入起始数值"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.UpDownNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownFill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents LabelNum As System.Windows.Forms.Label
    Friend WithEvents UpDownNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelFill As System.Windows.Forms.Label
    Friend WithEvents UpDownFill As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelFillString As System.Windows.Forms.Label
    Friend WithEvents TextFillString As System.Windows.Forms.TextBox
End Class
