''' <summary>
''' Shows the given text and reports which button closed it through DialogResult: ButtonOk gives
''' Yes, ButtonOkAll gives OK and ButtonCancel gives Cancel, so a caller using ShowDialog can tell
''' all three apart.
''' </summary>
Public Class FormIOError
    Public Sub New(ByVal Inf As String)
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        LabelInf.Text = Inf
    End Sub

    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub ButtonOkAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOkAll.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
