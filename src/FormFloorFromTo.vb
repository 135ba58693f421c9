''' <summary>
''' Two folder levels, Decimal() {From, To} with From ≤ To, kept in the calling combo's Tag as
''' FormScopeStrLength keeps its pair; level 1 is a selected folder's own entries.
''' </summary>
Public Class FormFloorFromTo
    Inherits FormScopeStrLength

    Public Sub New(ByRef CallCombo As ComboBox)
        MyBase.New(CallCombo)
        Me.Text = "层数范围"
        UpDownFrom.Minimum = 1
    End Sub
End Class
