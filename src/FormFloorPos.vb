''' <summary>
''' One folder level N, kept in the calling combo's Tag as FormStrLength keeps its count; 1 is the
''' selected folder's own entries.
''' </summary>
Public Class FormFloorPos
    Inherits FormStrLength

    Public Sub New(ByRef CallCombo As ComboBox)
        MyBase.New(CallCombo)
        Me.Text = "层数"
        LabelNum.Text = "第几层："
        UpDownNum.Minimum = 1
    End Sub
End Class
