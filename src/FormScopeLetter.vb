''' <summary>
''' Stores a letter range, Char() {From, To}, in the calling combo's Tag and shows it in the
''' calling item's text.
''' </summary>
Public Class FormScopeLetter
    Private CallCom As ComboBox

    Public Sub New(ByRef CallCombo As ComboBox)
        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        CallCom = CallCombo
        ' Each letter is added as a boxed Char, so the Char values given to SelectedItem below and
        ' in Load match the items; uppercase letters come before lowercase.
        Dim Letters() As Object = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz".Cast(Of Object).ToArray
        ComboFrom.Items.AddRange(Letters)
        ComboTo.Items.AddRange(Letters)
        ComboFrom.SelectedItem = "a"c
        ComboTo.SelectedItem = "z"c
    End Sub

    Private Sub FormScopeLetter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If CallCom.Tag Is Nothing Then Exit Sub
        ' A Tag saved for a different item of the calling combo is ignored, and the a to z
        ' defaults stay.
        If CallCom.Tag.Index = CallCom.SelectedIndex Then
            Dim TagData As Char() = CallCom.Tag.Data
            ComboFrom.SelectedItem = TagData(0)
            ComboTo.SelectedItem = TagData(1)
        End If
    End Sub

    Private Sub FormScopeLetter_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim TempValue() As Char = {ComboFrom.SelectedItem, ComboTo.SelectedItem}
        CallCom.Tag = New ChooseData With {.Index = CallCom.SelectedIndex, .Data = TempValue}
        ' Example: From a and To z give the item text 字母（a到z）.
        CallCom.Items(CallCom.SelectedIndex) = "字母（" & TempValue(0) & "到" & TempValue(1) & "）"
    End Sub
End Class
