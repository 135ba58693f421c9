''' <summary>
''' Stores a Decimal pair, From then To, in the calling list's Tag.
''' </summary>
Public Class FormScopeStrLength
    Private CallCom As ComboBox

    Public Sub New(ByRef CallCombo As ComboBox)
        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        CallCom = CallCombo
        ' Mono drops the first number typed into a box whose text has not changed since it was
        ' made; one step up and back changes it once, so that a typed number counts.
        UpDownFrom.UpButton()
        UpDownFrom.DownButton()
    End Sub

    Private Sub FormScopeStrLength_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If CallCom.Tag Is Nothing Then Exit Sub
        ' A range saved for another option of the list is ignored.
        If CallCom.Tag.Index = CallCom.SelectedIndex Then
            Dim TagData As Decimal() = CallCom.Tag.Data
            Me.UpDownFrom.Value = TagData(0)
            Me.UpDownTo.Value = TagData(1)
        End If
    End Sub

    ''' <summary>
    ''' Every close saves the range, since there is no cancel path.
    ''' </summary>
    Private Sub FormScopeStrLength_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim TempValue(1) As Decimal
        TempValue(0) = UpDownFrom.Value
        TempValue(1) = UpDownTo.Value
        CallCom.Tag = New ChooseData With {.Index = CallCom.SelectedIndex, .Data = TempValue}
    End Sub

    Private Sub UpDownFrom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDownFrom.ValueChanged
        ' Keeps To at or above From.
        UpDownTo.Minimum = UpDownFrom.Value
    End Sub

End Class
