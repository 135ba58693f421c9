''' <summary>
''' A number range, Decimal() {From, To}, kept in the calling combo's Tag as FormScopeStrLength
''' keeps its pair, and shown in the calling item's text.
''' </summary>
Public Class FormScopeNum
    Inherits FormScopeStrLength
    Private CallCom As ComboBox

    Public Sub New(ByRef CallCombo As ComboBox)
        MyBase.New(CallCombo)
        CallCom = CallCombo
        Me.Text = "数字范围"
        UpDownFrom.Maximum = Decimal.MaxValue
        UpDownTo.Maximum = Decimal.MaxValue
    End Sub

    Private Sub FormScopeNum_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        CallCom.Items(CallCom.SelectedIndex) = "数字（" & UpDownFrom.Value.ToString & "到" & UpDownTo.Value.ToString & "）"
    End Sub
End Class
