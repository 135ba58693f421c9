''' <summary>
''' Stores Date() {selector, From, To} in the calling combo's Tag. The selector's Ticks are the
''' index of DateTypeStr (creation, last write, last access); both bounds are local and inclusive.
''' </summary>
Public Class FormScopeDate
    Private CallCom As ComboBox

    Public Sub New(ByRef CallCombo As ComboBox)
        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        CallCom = CallCombo
        ComboType.SelectedIndex = 0
        DateFrom.Value = Date.Today
        DateTo.Value = Date.Now
    End Sub

    Private Sub FormScopeDate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If CallCom.Tag Is Nothing Then Exit Sub
        If CallCom.Tag.Index = CallCom.SelectedIndex Then
            Dim TagData As Date() = CallCom.Tag.Data
            ComboType.SelectedIndex = CInt(TagData(0).Ticks)
            DateFrom.Value = TagData(1)
            DateTo.Value = TagData(2)
        End If
    End Sub

    Private Sub FormScopeDate_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim TempValue() As Date = {New Date(ComboType.SelectedIndex), DateFrom.Value, DateTo.Value}
        CallCom.Tag = New ChooseData With {.Index = CallCom.SelectedIndex, .Data = TempValue}
    End Sub
End Class
