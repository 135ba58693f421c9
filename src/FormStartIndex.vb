''' <summary>
''' Edits two numbers and a fill string for the selected item of the combo box handed in. It keeps
''' them in that box's Tag as a ChooseData whose Index records which item they belong to. Load
''' refills the controls only when that Index matches the current selection, and OK stores the
''' values and relabels the item. Closing without stored settings for the selected item, or
''' cancelling, moves the selection back to item 0.
''' </summary>
Public Class FormStartIndex
    Private CallCom As ComboBox

    Public Sub New(ByRef CallCombo As ComboBox)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        CallCom = CallCombo
        ' Mono drops the first number typed into a box whose text has not changed since it was
        ' made; one step up and back changes it once, so that a typed number counts.
        UpDownNum.UpButton()
        UpDownNum.DownButton()
        UpDownFill.UpButton()
        UpDownFill.DownButton()
    End Sub

    ''' <summary>
    ''' This also runs after OK, which sets Tag first, so the index check passes and the selection
    ''' is kept.
    ''' </summary>
    Private Sub FormStartIndex_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If CallCom.Tag Is Nothing Then
            CallCom.SelectedIndex = 0
        Else
            If CType(CallCom.Tag, ChooseData).Index <> CallCom.SelectedIndex Then
                CallCom.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub FormStartIndex_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If CallCom.Tag Is Nothing Then Exit Sub
        If CallCom.Tag.Index = CallCom.SelectedIndex Then
            ' OK stores these values as strings, so they are parsed back to Decimal here.
            UpDownNum.Value = Decimal.Parse(CallCom.Tag.Data(0))
            UpDownFill.Value = Decimal.Parse(CallCom.Tag.Data(1))
            TextFillString.Text = CallCom.Tag.Data(2)
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If TextFillString.Text = "" Then
            MsgBox("补位字符不能为空", MsgBoxStyle.OkOnly, "设定错误")
            Exit Sub
        End If

        Dim TempValue(2) As String
        TempValue(0) = UpDownNum.Value.ToString
        TempValue(1) = UpDownFill.Value.ToString
        TempValue(2) = TextFillString.Text.ToString
        CallCom.Tag = New ChooseData With {.Index = CallCom.SelectedIndex, .Data = TempValue}
        ' The item text then shows the chosen start number, so a start of 5 shows 5 inside the
        ' label.
        CallCom.Items(CallCom.SelectedIndex) = "序号（从" & UpDownNum.Value.ToString & "）开始"
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Any earlier Tag stays, but it no longer matches the selection once this resets it.
        CallCom.SelectedIndex = 0
        Me.Close()
    End Sub
End Class
