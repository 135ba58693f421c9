''' <summary>
''' Edits several lines of combos, each offering five default items, and stores the result in a
''' calling ComboBox's Tag. Load restores the lines from that Tag only when its Index matches the
''' caller's SelectedIndex. Otherwise it adds one fresh line, which Line_Add fills with a blank
''' combo. Picking item 3 or 4 opens a range dialog on that combo. During restore,
''' IsGettingInformation stops Line_Add from adding its own combo, and IsOnShown stops those dialogs
''' from opening. FormClosing checks for blank text and packs every line into a List of ChooseData
''' arrays.
''' </summary>
Public Class FormIncludeChoose
    Private CallCom As ComboBox
    Private IsGettingInformation As Boolean = False
    Private IsOnShown As Boolean = False

    Public Sub New(ByRef CallCombo As ComboBox)
        InitializeComponent()
        CallCom = CallCombo
    End Sub

    Private Sub FormIncludeChoose_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ComboListChoose.Lines.IntervalValue = 16
        If Me.CallCom.Tag Is Nothing Then
            Me.ComboListChoose.Lines.Add()
        ElseIf CallCom.Tag.Index = Me.CallCom.SelectedIndex Then
            Me.IsGettingInformation = True
            Me.IsOnShown = True
            ' This is the List written by FormClosing, one ChooseData array per line.
            Dim tmpChooseStr As List(Of ChooseData()) = CType(CallCom.Tag.Data, List(Of ChooseData()))
            For j As Integer = 0 To tmpChooseStr.Count - 1
                Dim tmpData As ChooseData() = tmpChooseStr(j)
                Dim tmpComboLine As ComboLine = Me.ComboListChoose.Lines.Add()
                For i As Integer = 0 To tmpData.Count - 1
                    Dim tmpCombo As LimitCombo = tmpComboLine.AddCombo(tmpData(i).Index)
                    Select Case tmpData(i).Index
                        Case -1
                            tmpCombo.Text = CType(tmpData(i).Data, String)
                        Case 3
                            ' The saved Data is the ChooseData the range dialog left in the
                            ' combo's Tag. Its Data holds a Char array whose first two elements go
                            ' into the caption.
                            tmpCombo.Tag = tmpData(i).Data
                            Dim tmpStr() As Char = CType(tmpData(i).Data.Data, Char())
                            ' Replacing item 3's text lets the combo show the chosen range instead
                            ' of the generic entry.
                            tmpCombo.Items(3) = "字母（" & tmpStr(0) & "到" & tmpStr(1) & "）"
                        Case 4
                            tmpCombo.Tag = tmpData(i).Data
                            ' The numeric range follows the same pattern as the letter range,
                            ' using the first two Decimals.
                            Dim tmpStr() As Decimal = CType(tmpData(i).Data.Data, Decimal())
                            tmpCombo.Items(4) = "数字（" & tmpStr(0).ToString & "到" & tmpStr(1).ToString & "）"
                    End Select
                Next
            Next
            Me.IsGettingInformation = False
            Me.IsOnShown = False
        Else
            Me.ComboListChoose.Lines.Add()
        End If
    End Sub

    Private Sub ComboListChoose_Combo_IndexChanged(ByRef sender As ComboList.ComboPos, ByVal e As System.EventArgs) Handles ComboListChoose.Combo_IndexChanged
        ' Skipped while Load is restoring lines or while a range dialog is already open.
        If Not Me.IsOnShown Then
            Me.IsOnShown = True
            Select Case sender.Lin.Combos(sender.Ind).SelectedIndex
                Case 3
                    Dim tmpfrm As New FormScopeLetter(sender.Lin.Combos(sender.Ind))
                    tmpfrm.ShowDialog(Me)
                Case 4
                    Dim tmpfrm As New FormScopeNum(sender.Lin.Combos(sender.Ind))
                    tmpfrm.ShowDialog(Me)
            End Select
            Me.IsOnShown = False
        End If
    End Sub

    Private Sub ComboListChoose_Line_Add(ByRef sender As ComboLine, ByVal e As System.EventArgs) Handles ComboListChoose.Line_Add
        sender.DefaultForbiddenString = ModuleInitial.ForbiddenString
        sender.EnableAddLineButton = True
        sender.EnableRemoveLineButton = True
        sender.DefaultComboItems.Add("汉字")
        sender.DefaultComboItems.Add("字母")
        sender.DefaultComboItems.Add("数字")
        sender.DefaultComboItems.Add("字母（范围）")
        sender.DefaultComboItems.Add("数字（范围）")
        ' During restore, Load adds each combo itself, so no blank one is added here.
        If Not Me.IsGettingInformation Then
            sender.AddCombo(-1)
        End If
    End Sub

    Private Sub ComboListChoose_Line_Removing(ByRef sender As ComboLine, ByRef Cancel As Boolean) Handles ComboListChoose.Line_Removing
        ' At least one line must remain.
        If Me.ComboListChoose.Lines.Count = 1 Then
            Cancel = True
        End If
    End Sub

    Private Sub ComboListChoose_Combo_Removing(ByRef sender As ComboList.ComboPos, ByRef Cancel As Boolean) Handles ComboListChoose.Combo_Removing
        ' At least one combo must remain on each line.
        If sender.Lin.ComboCount = 1 Then
            Cancel = True
        End If
    End Sub

    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub FormIncludeChoose_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim TmpData() As ChooseData

        Dim GetWantedContent As List(Of ChooseData()) = New List(Of ChooseData())
        For i As Integer = 0 To Me.ComboListChoose.Lines.Count - 1
            ' ReDim without Preserve makes a new array for each line, so the arrays added to the
            ' List are separate and not overwritten.
            ReDim TmpData(Me.ComboListChoose.Lines(i).ComboCount - 1)
            For j As Integer = 0 To Me.ComboListChoose.Lines(i).ComboCount - 1

                ' Both answers leave through Exit Sub before the Tag is written. Yes lets the
                ' close go ahead with the caller reset to item 0. No cancels the close.
                If Me.ComboListChoose.Lines(i).Combos(j).Text = "" Then
                    If MsgBox("列表中含有空白数据，立即退出吗？", MsgBoxStyle.YesNo, "空白数据") = MsgBoxResult.Yes Then
                        CallCom.SelectedIndex = 0
                    Else
                        e.Cancel = True
                    End If
                    Exit Sub
                End If

                Select Case Me.ComboListChoose.Lines(i).Combos(j).SelectedIndex
                    Case -1
                        TmpData(j) = New ChooseData With {.Index = -1, .Data = Me.ComboListChoose.Lines(i).Combos(j).Text}
                    ' Items 0 to 2 carry no extra data; only their Index is kept.
                    Case 0
                        TmpData(j) = New ChooseData With {.Index = 0, .Data = Nothing}
                    Case 1
                        TmpData(j) = New ChooseData With {.Index = 1, .Data = Nothing}
                    Case 2
                        TmpData(j) = New ChooseData With {.Index = 2, .Data = Nothing}
                    Case 3
                        ' The range dialog's result is stored from Tag unchanged, which is what
                        ' Load later reads through Data.Data.
                        TmpData(j) = New ChooseData With {.Index = 3, .Data = Me.ComboListChoose.Lines(i).Combos(j).Tag}
                    Case 4
                        TmpData(j) = New ChooseData With {.Index = 4, .Data = Me.ComboListChoose.Lines(i).Combos(j).Tag}
                End Select
            Next
            GetWantedContent.Add(TmpData)
        Next
        ' The caller's current SelectedIndex is recorded, so a later Load restores these lines
        ' only if the same item is still selected.
        Dim TmpTag As New ChooseData With {.Index = CallCom.SelectedIndex, .Data = GetWantedContent}
        CallCom.Tag = TmpTag

    End Sub
End Class
