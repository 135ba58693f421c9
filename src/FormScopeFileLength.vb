''' <summary>
''' Stores a size range in bytes, Decimal() {From, To}, in the calling combo's Tag.
''' </summary>
Public Class FormScopeFileLength
    Private CallCom As ComboBox

    Public Sub New(ByRef CallCombo As ComboBox)
        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        CallCom = CallCombo
    End Sub

    Private Sub FormScopeFileLength_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If CallCom.Tag Is Nothing Then Exit Sub
        If CallCom.Tag.Index = CallCom.SelectedIndex Then
            Dim TagData As Decimal() = CallCom.Tag.Data
            Me.UpDownFrom.Value = TagData(0)
            Me.UpDownTo.Value = TagData(1)
        End If
    End Sub

    Private Sub FormScopeFileLength_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim TempValue() As Decimal = {UpDownFrom.Value, UpDownTo.Value}
        CallCom.Tag = New ChooseData With {.Index = CallCom.SelectedIndex, .Data = TempValue}
    End Sub

    Private Sub UpDownFrom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDownFrom.ValueChanged
        UpDownTo.Minimum = UpDownFrom.Value
    End Sub
End Class
