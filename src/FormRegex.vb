' Lets the user enter a regular expression for the combo box given to the constructor, working the
' same way as the formula form. OK rejects empty text or a pattern the Regex constructor refuses;
' otherwise it saves the combo's index and pattern in its Tag. Load prefills from a matching Tag,
' and FormClosing resets the selection to 0 unless the Tag's index matches it.
Imports System.Text.RegularExpressions
Public Class FormRegex
    Private CallCom As ComboBox
    Sub New(ByRef CallCombo As ComboBox)
        InitializeComponent()
        CallCom = CallCombo
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If Me.TextRegex.Text = "" Then
            If MsgBox("正则表达式为空，退出本窗口吗？", MsgBoxStyle.YesNo, "未填写") = MsgBoxResult.Yes Then
                CallCom.SelectedIndex = 0
                Me.Close()
                Exit Sub
            Else
                Exit Sub
            End If
        End If

        Try
            ' The object is built only to test the pattern; an invalid pattern throws, and the
            ' message is shown below.
            Dim rr As New Regex(Me.TextRegex.Text)
        Catch ex As Exception
            If MsgBox("正则表达式错误！" & vbCrLf & ex.Message & vbCrLf & "退出本窗口吗？", MsgBoxStyle.YesNo, "正则表达式错误") = MsgBoxResult.Yes Then
                CallCom.SelectedIndex = 0
                Me.Close()
                Exit Sub
            Else
                Exit Sub
            End If
        End Try

        CallCom.Tag = New ChooseData With {.Index = CallCom.SelectedIndex, .Data = Me.TextRegex.Text}
        Me.Close()
    End Sub

    Private Sub FormRegex_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If CallCom.Tag Is Nothing Then Return
        ' Prefills only when the saved pattern belongs to the current selection.
        If CallCom.Tag.Index = CallCom.SelectedIndex Then Me.TextRegex.Text = CallCom.Tag.Data
    End Sub

    Private Sub FormRegex_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If CallCom.Tag Is Nothing Then
            CallCom.SelectedIndex = 0
        Else
            If DirectCast(CallCom.Tag, ChooseData).Index <> CallCom.SelectedIndex Then CallCom.SelectedIndex = 0
        End If
    End Sub
End Class
