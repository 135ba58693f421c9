''' <summary>
''' Edits a number for the combo box passed in and stores it in that combo's Tag as a ChooseData
''' paired with the selected index, reading it on load and writing it back on closing.
''' </summary>
Public Class FormStrLength
    Private CallCom As ComboBox
    Public Sub New(ByRef CallCombo As ComboBox)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        CallCom = CallCombo
    End Sub

    Private Sub FormStrLength_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If CallCom.Tag Is Nothing Then Exit Sub
        ' A stored value is reused only if it was saved while the same entry was selected.
        If CallCom.Tag.Index = CallCom.SelectedIndex Then
            UpDownNum.Value = CDec(CallCom.Tag.Data)
        End If
    End Sub

    Private Sub FormStrLength_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        With CallCom
            Dim Data As New ChooseData
            Data.Index = CallCom.SelectedIndex
            Data.Data = Int32.Parse(UpDownNum.Value)
            .Tag = Data
        End With
    End Sub
End Class
