''' <summary>
''' Edits a formula for the combo box passed to the constructor. OK checks the text with
''' CodeBlocks.TryCompile and, on success, stores the combo's current index and the text in its Tag.
''' Load reads that Tag back to prefill the text box, and FormClosing uses it to keep the selection
''' or fall back to index 0.
''' </summary>
Public Class FormMath
    Private CallCom As ComboBox

    Sub New(ByRef CallCombo As ComboBox)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        CallCom = CallCombo
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim rr As String
        If Me.TextFormula.Text = "" Then
            If MsgBox("正则表达式为空，退出本窗口吗？", MsgBoxStyle.YesNo, "未填写") = MsgBoxResult.Yes Then
                CallCom.SelectedIndex = 0
                Me.Close()
                Exit Sub
            Else
                Exit Sub
            End If
        End If
        ' An empty result counts as success; any other string is shown to the user as the error
        ' detail.
        rr = CodeBlocks.TryCompile(Me.TextFormula.Text, 0)
        If rr <> "" Then
            If MsgBox("计算表达式错误！" & vbCrLf & rr & "退出本窗口吗？", MsgBoxStyle.YesNo, "正则表达式错误") = MsgBoxResult.Yes Then
                CallCom.SelectedIndex = 0
                Me.Close()
            Else
                Exit Sub
            End If
        Else
            ' Pairing the index with the text lets FormClosing keep this selection and lets Load
            ' prefill the box next time.
            CallCom.Tag = New ChooseData With {.Index = CallCom.SelectedIndex, .Data = Me.TextFormula.Text}
            Me.Close()
        End If

    End Sub


    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Every close path, Cancel included, ends here. With selection 3, a Tag whose Index is 3 keeps
    ''' it, while no Tag or a Tag for another index resets it to 0.
    ''' </summary>
    Private Sub FormMath_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If CallCom.Tag Is Nothing Then
            CallCom.SelectedIndex = 0
        Else
            If DirectCast(CallCom.Tag, ChooseData).Index <> CallCom.SelectedIndex Then CallCom.SelectedIndex = 0
        End If
    End Sub

    Private Sub FormMath_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If CallCom.Tag Is Nothing Then Return
        If CallCom.Tag.Index = CallCom.SelectedIndex Then Me.TextFormula.Text = CallCom.Tag.Data
    End Sub
End Class
