''' <summary>
''' Runs a pop-up editor that sits just below a calling ComboBox and edits a single line of combos
''' whose items come from ReplaceFormatStr. On load it rebuilds that line from the caller's Tag, but
''' only if the Tag's Index still equals the caller's SelectedIndex; otherwise it starts with one
''' empty combo. Choosing item 3, 4 or 5 opens a modal sub-dialog that is given the combo.
''' IsGettingInformation keeps Deactivate from closing the form while that dialog is open. On
''' closing, every combo's state is packed into a ChooseData array and written back to the caller's
''' Tag.
''' </summary>
Public Class FormFormat
    Private CallCom As ComboBox
    Private IsGettingInformation As Boolean = False

    Public Sub New(ByRef CallCombo As ComboBox)
        InitializeComponent()
        Me.CallCom = CallCombo
    End Sub

    Private Sub FormFormat_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If Not IsGettingInformation Then
            Me.Close()
        End If
    End Sub

    Private Sub FormFormat_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Element i of GetState mirrors combo i, so three combos give indexes 0 to 2.
        Dim DealLine As ComboLine = Me.ComboListFormat.Lines(0)
        Dim GetState(DealLine.ComboCount - 1) As ChooseData
        For i As Integer = 0 To GetState.Count - 1
            GetState(i) = New ChooseData
            GetState(i).Index = Me.ComboListFormat.Lines(0).Combos(i).SelectedIndex
            ' Other indexes keep only the Index, with Data left unset.
            Select Case GetState(i).Index
                Case -1
                    GetState(i).Data = DealLine.Combos(i).Text
                Case 3, 4, 5
                    ' For range items the whole ChooseData held in the combo's Tag replaces the
                    ' entry, so the sub-dialog's result is kept as it was.
                    GetState(i) = DealLine.Combos(i).Tag
            End Select
        Next
        Dim TmpCombo As ChooseData = New ChooseData
        TmpCombo.Index = CallCom.SelectedIndex
        TmpCombo.Data = GetState
        ' The caller's own SelectedIndex is saved as well, so Load can tell whether the saved line
        ' still matches.
        CallCom.Tag = TmpCombo

    End Sub

    Private Sub FormFormat_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' X is the caller's parent position converted to screen through the grandparent. Y is the
        ' caller's bottom edge on screen, so the form opens like a drop-down.
        Me.Location = New Point(CallCom.Parent.Parent.PointToScreen(CallCom.Parent.Location).X, CallCom.Parent.PointToScreen(CallCom.Location).Y + CallCom.Size.Height)
        Me.ComboListFormat.Lines.Add()
        Dim DealLine As ComboLine = Me.ComboListFormat.Lines(0)
        For Each temps As String In ReplaceFormatStr
            DealLine.DefaultComboItems.Add(temps)
        Next
        ' OrElse keeps the late-bound Index from being read when Tag is Nothing.
        If Me.CallCom.Tag Is Nothing OrElse Me.CallCom.Tag.Index <> Me.CallCom.SelectedIndex Then
            DealLine.AddCombo(-1)
        Else
            Dim GetChoose() As ChooseData = CType(Me.CallCom.Tag.Data, ChooseData())
            For i As Integer = 0 To GetChoose.Count - 1
                DealLine.AddCombo(-1).SelectedIndex = GetChoose(i).Index
                Select Case GetChoose(i).Index
                    Case -1
                        DealLine.Combos(i).Text = GetChoose(i).Data
                    Case 3, 4, 5
                        ' Restoring the ChooseData whole into Tag matches what FormClosing reads
                        ' back for items 3 to 5.
                        DealLine.Combos(i).Tag = GetChoose(i)
                End Select
            Next
        End If
    End Sub

    Private Sub ComboListFormat_Combo_DropDownClosed(ByRef sender As ComboList.ComboPos, ByVal e As System.EventArgs) Handles ComboListFormat.Combo_DropDownClosed
        ' Re-entrancy guard: Text changes made below raise TextChanged, which calls back into this
        ' handler.
        If IsGettingInformation Then
            Exit Sub
        End If
        IsGettingInformation = True
        ' Puts the chosen item's text into the box when the two differ.
        If sender.Lin.Combos(sender.Ind).SelectedIndex > -1 AndAlso sender.Lin.Combos(sender.Ind).SelectedItem <> sender.Lin.Combos(sender.Ind).Text Then
            sender.Lin.Combos(sender.Ind).Text = CType(sender.Lin.Combos(sender.Ind).SelectedItem, String)
        End If


        Select Case sender.Lin.Combos(sender.Ind).SelectedIndex

            Case 3
                Dim tmpfrm As New FormScopeLetter(sender.Lin.Combos(sender.Ind))
                tmpfrm.ShowDialog(Me)
            Case 4
                Dim tmpfrm As New FormScopeNum(sender.Lin.Combos(sender.Ind))
                tmpfrm.ShowDialog(Me)
            Case 5
                Dim tmpfrm As New FormStrLength(sender.Lin.Combos(sender.Ind))
                tmpfrm.ShowDialog(Me)
        End Select
        Me.ComboListFormat.Refresh()
        IsGettingInformation = False
    End Sub

    ''' <summary>
    ''' Typed text leaves SelectedIndex at -1. That matches no case in the Select, so in effect only
    ''' the refresh runs.
    ''' </summary>
    Private Sub ComboListFormat_Combo_TextChanged(ByRef sender As ComboList.ComboPos, ByVal e As System.EventArgs) Handles ComboListFormat.Combo_TextChanged
        If sender.Lin.Combos(sender.Ind).SelectedIndex = -1 Then
            Me.ComboListFormat_Combo_DropDownClosed(sender, e)
        End If
    End Sub

    Private Sub ComboListFormat_Combo_Removing(ByRef sender As ComboList.ComboPos, ByRef Cancel As Boolean) Handles ComboListFormat.Combo_Removing
        ' Keeps at least one combo on the line.
        If Me.ComboListFormat.Lines(0).ComboCount = 1 Then
            Cancel = True
        End If
    End Sub
End Class
