''' <summary>
''' Edits a date type and custom format for the caller's combo box, previewing the format live. On
''' close, the combo's Tag gets the selected index plus a two-string array holding the type's index
''' and the format text. Loading restores both only while the same combo entry is still selected.
''' </summary>
Public Class FormChooseDateType
    Dim CallCom As ComboBox

    Public Sub New(ByRef CallCombo As ComboBox)
        Call InitializeComponent()
        CallCom = CallCombo
    End Sub

    Private Sub FormChooseDateType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Defaults to the first type, so a missing or mismatched Tag still leaves a valid
        ' selection.
        ComboType.SelectedIndex = 0
        If CallCom.Tag Is Nothing Then Exit Sub
        If CallCom.Tag.Index = CallCom.SelectedIndex Then
            Dim SavedData() As String = CallCom.Tag.Data
            ComboType.SelectedIndex = SavedData(0)
            TextFormat.Text = SavedData(1)
        End If
    End Sub

    Private Sub FormChooseDateType_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim SavedData(1) As String
        ' The type index is kept as text and turned back into an integer when the array is read on
        ' load.
        SavedData(0) = ComboType.SelectedIndex : SavedData(1) = TextFormat.Text
        With CallCom
            .Tag = New Global.双龙文件批量改名.ModuleInitial.ChooseData With {
                .Index = CallCom.SelectedIndex,
                .Data = SavedData
            }
        End With
    End Sub

    Private Sub TextFormat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextFormat.TextChanged
        DateView.CustomFormat = TextFormat.Text
    End Sub

End Class
