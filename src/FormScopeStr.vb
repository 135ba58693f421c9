''' <summary>
''' Lets the user edit a range with a "from" side and a "to" side, each set by a mode index in
''' ComboFrom or ComboTo, and stores the result on the Tag of the ComboBox passed to the
''' constructor. On load a saved Tag is read back into the controls; on closing the controls are
''' validated and written back as a ChooseData whose Index is the caller's selected index and whose
''' Data is a two-element array, element 0 for from and element 1 for to. Modes 2, 4 and 6 open a
''' FormMath dialog on that side's combo, and closing reads a value from that combo's Tag. Mode 0
''' uses the numeric box, modes 3 to 6 the text box, and modes 1 and 2 disable input.
''' IsGettingInformation is shared by Load and both SelectedIndexChanged handlers so that index
''' changes made in code do not reopen dialogs.
''' </summary>
Public Class FormScopeStr

    ''' <summary>
    ''' The caller's combo; its Tag is read for saved settings on load and replaced on closing.
    ''' </summary>
    Private CallCom As ComboBox
    ''' <summary>
    ''' While True, both SelectedIndexChanged handlers do nothing; it is raised during Load's
    ''' restore and while a handler runs.
    ''' </summary>
    Dim IsGettingInformation As Boolean = False

    Public Sub New(ByRef CallCombo As ComboBox)
        InitializeComponent()
        CallCom = CallCombo

    End Sub

    Private Sub FormScopeStr_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' These run before the flag is raised, so if the index changes the handlers fire and set
        ' the defaults: from as a visible number, to (mode 1) disabled.
        ComboFrom.SelectedIndex = 0
        ComboTo.SelectedIndex = 1

        IsGettingInformation = True
        ' With no saved Tag nothing is restored and the defaults above stay in effect.
        If CallCom.Tag Is Nothing Then

        Else
            ' A Tag saved while the caller had another item selected is ignored, though
            ' MainController still runs.
            If CallCom.Tag.Index = CallCom.SelectedIndex Then
                Dim ScopeData() As ModuleInitial.ChooseData = CallCom.Tag.Data
                '设置从的数据
                ComboFrom.SelectedIndex = ScopeData(0).Index
                ' Each mode's Data shape mirrors what FormClosing writes: 0 a number, 2 a combo
                ' Tag value, 3 and 5 a ChooseData for the text box, 4 and 6 an array of that
                ' ChooseData plus the combo Tag value.
                Select Case ScopeData(0).Index
                    Case 0
                        UpDownFrom.Value = Decimal.Parse(ScopeData(0).Data)
                    Case 2
                        ComboFrom.Tag = New ChooseData With {.Index = ComboFrom.SelectedIndex, .Data = ScopeData(0).Data}
                    Case 3, 5
                        ' Index -1 means the text was typed rather than picked from the list, so
                        ' only then is stored text put back.
                        TextFrom.SelectedIndex = ScopeData(0).Data.Index
                        Select Case TextFrom.SelectedIndex
                            Case -1
                                TextFrom.Text = ScopeData(0).Data.Data
                        End Select
                    Case 4, 6
                        TextFrom.SelectedIndex = ScopeData(0).Data(0).Index
                        Select Case TextFrom.SelectedIndex
                            Case -1
                                TextFrom.Text = ScopeData(0).Data(0).Data
                        End Select
                        ' Putting the saved value back on ComboFrom.Tag lets FormClosing read
                        ' ComboFrom.Tag.Data again without reopening the dialog.
                        ComboFrom.Tag = New ChooseData With {.Index = ComboFrom.SelectedIndex, .Data = ScopeData(0).Data(1)}
                End Select
                '设置到的数据
                ComboTo.SelectedIndex = ScopeData(1).Index
                Select Case ScopeData(1).Index
                    Case 0
                        UpDownTo.Value = CDec(ScopeData(1).Data)
                    Case 2
                        ComboTo.Tag = New ChooseData With {.Index = ComboTo.SelectedIndex, .Data = ScopeData(1).Data}
                    Case 3, 5
                        TextTo.SelectedIndex = ScopeData(1).Data.Index
                        Select Case TextTo.SelectedIndex
                            Case -1
                                TextTo.Text = ScopeData(1).Data.Data
                        End Select
                    Case 4, 6
                        TextTo.SelectedIndex = ScopeData(1).Data(0).Index
                        Select Case TextTo.SelectedIndex
                            Case -1
                                TextTo.Text = ScopeData(1).Data(0).Data
                        End Select
                        ComboTo.Tag = New ChooseData With {.Index = ComboTo.SelectedIndex, .Data = ScopeData(1).Data(1)}
                End Select
            End If
            ' The handlers were skipped while the indexes were set above, so enabling and
            ' visibility are applied here instead.
            MainController()
        End If
        IsGettingInformation = False
    End Sub

    ''' <summary>
    ''' Validates, then saves the range; a cancelled close leaves CallCom.Tag unchanged.
    ''' </summary>
    Private Sub FormScopeStr_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        '保存值范围
        Select Case ComboFrom.SelectedIndex
            Case 3, 4, 5, 6
                ' Text modes need non-empty text; the first empty side found shows a message and
                ' keeps the form open.
                If TextFrom.Text = "" Then
                    MsgBox("字符不能为空！")
                    e.Cancel = True
                    Exit Sub
                End If
        End Select
        Select Case ComboTo.SelectedIndex
            Case 3, 4, 5, 6
                If TextTo.Text = "" Then
                    MsgBox("字符不能为空！")
                    e.Cancel = True
                    Exit Sub
                End If
        End Select

        '设置标记
        Dim ScopeData(1) As ModuleInitial.ChooseData
        '设置从的数据
        ScopeData(0).Index = ComboFrom.SelectedIndex
        ' Mode 1 stores only its Index, with no Data.
        Select Case ComboFrom.SelectedIndex
            Case 0
                ScopeData(0).Data = UpDownFrom.Value
            Case 1
            Case 2
                ' Mode 2 expects ComboFrom.Tag to hold a value by closing, as Load's restore
                ' provides for a saved range.
                ScopeData(0).Data = ComboFrom.Tag.Data
            Case 3, 5
                Dim CharClass As New ChooseData
                CharClass.Index = TextFrom.SelectedIndex
                Select Case CharClass.Index
                    Case -1
                        CharClass.Data = TextFrom.Text
                End Select
                ScopeData(0).Data = CharClass
            Case 4, 6
                Dim CharClass As New ChooseData
                CharClass.Index = TextFrom.SelectedIndex
                Select Case CharClass.Index
                    Case -1
                        CharClass.Data = TextFrom.Text
                End Select
                ScopeData(0).Data = New Object() {CharClass, ComboFrom.Tag.Data}
        End Select
        '设置到的数据
        ScopeData(1).Index = ComboTo.SelectedIndex
        Select Case ComboTo.SelectedIndex
            Case 0
                ' The to number goes through Integer.Parse, while the from number is stored as the
                ' Decimal itself.
                ScopeData(1).Data = Integer.Parse(UpDownTo.Value)
            Case 1
            Case 2
                ScopeData(1).Data = ComboTo.Tag.Data
            Case 3, 5
                Dim CharClass As New ChooseData
                CharClass.Index = TextTo.SelectedIndex
                Select Case CharClass.Index
                    Case -1
                        CharClass.Data = TextTo.Text
                End Select
                ScopeData(1).Data = CharClass
            Case 4, 6
                Dim CharClass As New ChooseData
                CharClass.Index = TextTo.SelectedIndex
                Select Case CharClass.Index
                    Case -1
                        CharClass.Data = TextTo.Text
                End Select
                ScopeData(1).Data = New Object() {CharClass, ComboTo.Tag.Data}
        End Select

        ' Example: from mode 0 with value 5 and to mode 1 gives Data = {ChooseData(Index 0, Data
        ' 5), ChooseData(Index 1, no Data)}, tagged with the caller's current index for Load to
        ' check.
        CallCom.Tag = New ChooseData With {.Index = CallCom.SelectedIndex, .Data = ScopeData}

    End Sub

    Private Sub ComboFrom_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboFrom.SelectedIndexChanged
        ' Skips work during Load's restore and ignores index changes made while this handler, or
        ' its dialog, is running.
        If (Not IsGettingInformation) Then
            IsGettingInformation = True
            ' Enabling first undoes a disable left by an earlier mode 1 or 2; each case then
            ' narrows it.
            EnableFrom(True)
            Select Case ComboFrom.SelectedIndex
                Case 0
                    EnableValueFrom(True)
                Case 1
                    EnableFrom(False)
                Case 2
                    EnableFrom(False)
                    ' The dialog receives the combo itself and is modal, so the handler resumes
                    ' only after it closes.
                    Dim FormMath As New FormMath(sender)
                    FormMath.ShowDialog(Me)
                Case 3, 5
                    EnableValueFrom(False)
                Case 4, 6
                    EnableValueFrom(False)
                    Dim FormMath As New FormMath(sender)
                    FormMath.ShowDialog(Me)
            End Select
            IsGettingInformation = False
        End If
    End Sub

    Private Sub ComboTo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboTo.SelectedIndexChanged
        If (Not IsGettingInformation) Then
            IsGettingInformation = True
            EnableTo(True)
            Select Case ComboTo.SelectedIndex
                Case 0
                    EnableValueTo(True)
                Case 1
                    EnableTo(False)
                Case 2
                    EnableTo(False)
                    Dim FormMath As New FormMath(sender)
                    FormMath.ShowDialog(Me)
                Case 3, 5
                    EnableValueTo(False)
                Case 4, 6
                    EnableValueTo(False)
                    Dim FormMath As New FormMath(sender)
                    FormMath.ShowDialog(Me)
            End Select
            IsGettingInformation = False
        End If
    End Sub

    Private Sub UpDownFrom_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UpDownFrom.ValueChanged
        ' Raising the to box's minimum keeps the to number from being set below the from number.
        UpDownTo.Minimum = UpDownFrom.Value
    End Sub

    ''' <summary>
    ''' Applies the same layout rules as the two handlers but opens no dialogs, for use after a
    ''' restore.
    ''' </summary>
    Private Sub MainController()
        EnableFrom(True)
        EnableTo(True)

        Select Case ComboFrom.SelectedIndex
            Case 0
                EnableValueFrom(True)
            Case 1
                EnableFrom(False)
            Case 2
                EnableFrom(False)
            Case 3, 5
                EnableValueFrom(False)
            Case 4, 6
                EnableValueFrom(False)
        End Select
        Select Case ComboTo.SelectedIndex
            Case 0
                EnableValueTo(True)
            Case 1
                EnableTo(False)
            Case 2
                EnableTo(False)
            Case 3, 5
                EnableValueTo(False)
            Case 4, 6
                EnableValueTo(False)
        End Select
    End Sub

    ''' <summary>
    ''' Shows either the numeric box or the text box for the from side, never both.
    ''' </summary>
    Private Sub EnableValueFrom(ByVal Enable As Boolean)
        UpDownFrom.Visible = Enable
        TextFrom.Visible = (Not Enable)
    End Sub

    Private Sub EnableValueTo(ByVal Enable As Boolean)
        UpDownTo.Visible = Enable
        TextTo.Visible = (Not Enable)
    End Sub

    ''' <summary>
    ''' Enables or disables both from inputs, whichever one is visible.
    ''' </summary>
    Private Sub EnableFrom(ByVal Enable As Boolean)
        UpDownFrom.Enabled = Enable
        TextFrom.Enabled = Enable
    End Sub

    Private Sub EnableTo(ByVal Enable As Boolean)
        UpDownTo.Enabled = Enable
        TextTo.Enabled = Enable
    End Sub
End Class
