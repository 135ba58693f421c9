<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ComboList
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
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
        Me.components = New System.ComponentModel.Container
        Me.ContextComboEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.向上添加一列UToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.向下添加一列DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.向左添加一项LToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.向右添加一项RToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.删除项DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.删除列KToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextComboEdit.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextComboEdit
        '
        Me.ContextComboEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.向上添加一列UToolStripMenuItem, Me.向下添加一列DToolStripMenuItem, Me.ToolStripMenuItem2, Me.向左添加一项LToolStripMenuItem, Me.向右添加一项RToolStripMenuItem, Me.ToolStripMenuItem1, Me.删除项DToolStripMenuItem, Me.删除列KToolStripMenuItem})
        Me.ContextComboEdit.Name = "ContextMenuCombo"
        Me.ContextComboEdit.Size = New System.Drawing.Size(166, 148)
        '
        '向上添加一列UToolStripMenuItem
        '
        Me.向上添加一列UToolStripMenuItem.Name = "向上添加一列UToolStripMenuItem"
        Me.向上添加一列UToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.向上添加一列UToolStripMenuItem.Text = "向上添加一列(&U)"
        '
        '向下添加一列DToolStripMenuItem
        '
        Me.向下添加一列DToolStripMenuItem.Name = "向下添加一列DToolStripMenuItem"
        Me.向下添加一列DToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.向下添加一列DToolStripMenuItem.Text = "向下添加一列(&D)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(162, 6)
        '
        '向左添加一项LToolStripMenuItem
        '
        Me.向左添加一项LToolStripMenuItem.Name = "向左添加一项LToolStripMenuItem"
        Me.向左添加一项LToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.向左添加一项LToolStripMenuItem.Text = "向左添加一项(&L)"
        '
        '向右添加一项RToolStripMenuItem
        '
        Me.向右添加一项RToolStripMenuItem.Name = "向右添加一项RToolStripMenuItem"
        Me.向右添加一项RToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.向右添加一项RToolStripMenuItem.Text = "向右添加一项(&R)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(162, 6)
        '
        '删除项DToolStripMenuItem
        '
        Me.删除项DToolStripMenuItem.Name = "删除项DToolStripMenuItem"
        Me.删除项DToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.删除项DToolStripMenuItem.Text = "删除项(&D)"
        '
        '删除列KToolStripMenuItem
        '
        Me.删除列KToolStripMenuItem.Name = "删除列KToolStripMenuItem"
        Me.删除列KToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.删除列KToolStripMenuItem.Text = "删除列(&K)"
        '
        'ComboList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.Name = "ComboList"
        Me.Size = New System.Drawing.Size(168, 57)
        Me.ContextComboEdit.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContextComboEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 向左添加一项LToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 向右添加一项RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 删除项DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 向上添加一列UToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 向下添加一列DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 删除列KToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
