<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAbout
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAbout))
        Me.LabelQQ = New System.Windows.Forms.Label()
        Me.LinkSupport = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'LabelQQ
        '
        Me.LabelQQ.AutoSize = True
        Me.LabelQQ.BackColor = System.Drawing.Color.Transparent
        Me.LabelQQ.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LabelQQ.Location = New System.Drawing.Point(367, 229)
        Me.LabelQQ.Name = "LabelQQ"
        Me.LabelQQ.Size = New System.Drawing.Size(80, 16)
        Me.LabelQQ.TabIndex = 0
        Me.LabelQQ.Text = "123456789"
        '
        'LinkSupport
        '
        Me.LinkSupport.AutoSize = True
        Me.LinkSupport.BackColor = System.Drawing.Color.Transparent
        Me.LinkSupport.Location = New System.Drawing.Point(40, 287)
        Me.LinkSupport.Name = "LinkSupport"
        Me.LinkSupport.Size = New System.Drawing.Size(65, 12)
        Me.LinkSupport.TabIndex = 1
        Me.LinkSupport.TabStop = True
        Me.LinkSupport.Text = "点击支持我"
        '
        'FormAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(587, 319)
        Me.Controls.Add(Me.LinkSupport)
        Me.Controls.Add(Me.LabelQQ)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FormAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAbout"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelQQ As System.Windows.Forms.Label
    Friend WithEvents LinkSupport As System.Windows.Forms.LinkLabel
End Class
