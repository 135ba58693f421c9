''' <summary>
''' Stores one folder level N as an Integer in the calling combo's Tag; 1 is the selected folder's
''' own entries.
''' </summary>
Public Class FormFloorPos
    Private CallCom As ComboBox

    Public Sub New(ByRef CallCombo As ComboBox)
        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        CallCom = CallCombo
    End Sub

    Private Sub FormFloorPos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If CallCom.Tag Is Nothing Then Exit Sub
        If CallCom.Tag.Index = CallCom.SelectedIndex Then
            UpDownNum.Value = CInt(CallCom.Tag.Data)
        End If
    End Sub

    Private Sub FormFloorPos_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        CallCom.Tag = New ChooseData With {.Index = CallCom.SelectedIndex, .Data = CInt(UpDownNum.Value)}
    End Sub
End Class
