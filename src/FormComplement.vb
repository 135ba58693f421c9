Public Class FormComplement
    Private CallCom As ComboBox
    Public Sub New(ByRef CallCombo As ComboBox)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        CallCom = CallCombo
        ' Add any initialization after the InitializeComponent() call.
        ' Mono drops the first number typed into a box whose text has not changed since it was
        ' made; one step up and back changes it once, so that a typed number counts.
        UpDownLength.UpButton()
        UpDownLength.DownButton()
    End Sub
    Private Sub FormComplement_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If CallCom.Tag Is Nothing Then Exit Sub
        ' Saved settings apply only to the entry they were made for; any other selection starts
        ' from the designer defaults.
        If CallCom.Tag.Index = CallCom.SelectedIndex Then
            Me.UpDownLength.Value = Decimal.Parse(CallCom.Tag.Data(0))
            Me.TextFillStr.Text = CallCom.Tag.Data(1)
        End If
    End Sub

    Private Sub FormComplement_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing without settings saved for the current entry puts the selection back to the
        ' first entry.
        If CallCom.Tag Is Nothing Then
            CallCom.SelectedIndex = 0
        ElseIf CType(CallCom.Tag, ChooseData).Index <> CallCom.SelectedIndex Then
            CallCom.SelectedIndex = 0
        End If
    End Sub

    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        If Me.TextFillStr.Text = "" Then
            MsgBox("补位字符不能为空", , "设定错误")
            Exit Sub
        Else
            Dim Data(1) As String
            Data(0) = Me.UpDownLength.Value.ToString
            Data(1) = Me.TextFillStr.Text
            ' Index ties these settings to the current entry, so the closing check leaves the
            ' selection alone.
            CallCom.Tag = New ChooseData With {.Index = CallCom.SelectedIndex, .Data = Data}
        End If
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        CallCom.SelectedIndex = 0
        Me.Close()
    End Sub
End Class
