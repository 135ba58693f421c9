''' <summary>
''' A size range in bytes, Decimal() {From, To}, kept in the calling combo's Tag as
''' FormScopeStrLength keeps its pair.
''' </summary>
Public Class FormScopeFileLength
    Inherits FormScopeStrLength

    Public Sub New(ByRef CallCombo As ComboBox)
        MyBase.New(CallCombo)
        Me.Text = "大小范围（字节）"
        UpDownFrom.Maximum = Decimal.MaxValue
        UpDownTo.Maximum = Decimal.MaxValue
    End Sub
End Class
