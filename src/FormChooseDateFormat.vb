''' <summary>
''' Lets the user type a custom date format for the caller's combo box and previews it live. On
''' close, the format is stored in that combo's Tag together with the combo's selected index. On the
''' next open, it is restored only if that index is still selected.
''' </summary>
Public Class FormChooseDateFormat
    Dim CallCom As ComboBox

    Public Sub New(ByRef CallCombo As ComboBox)
        Call InitializeComponent()
        CallCom = CallCombo
    End Sub

    Private Sub FormChooseDateFormat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If CallCom.Tag Is Nothing Then Exit Sub
        ' Tag is read late-bound, so a saved format from a different combo entry is ignored rather
        ' than shown.
        If CallCom.Tag.Index = CallCom.SelectedIndex Then
            TextFormat.Text = CallCom.Tag.Data
        End If
    End Sub

    Private Sub FormChooseDateFormat_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        With CallCom
            .Tag = New Global.双龙文件批量改名.ModuleInitial.ChooseData With {
                .Index = CallCom.SelectedIndex,
                .Data = TextFormat.Text
            }
        End With
    End Sub

    Private Sub TextFormat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextFormat.TextChanged
        DateView.CustomFormat = TextFormat.Text
    End Sub

End Class
