''' <summary>
''' Builds and maintains the two-row combo editor of the common tab on FormMain, then hands the
''' names of the list's checked or selected items to background workers. ChooseItemCommon runs one
''' of twelve Choose routines, and DoTickCommon applies its true/false results back to the list.
''' TmpChangeCommon runs TempChangeCommon with a name pattern read from row 1, and FinishChange
''' writes the returned names into the list. Owner.Check decides whether CheckedItems or
''' SelectedItems is used, and RadioFile decides file or folder mode. Each callback walks the same
''' collection in the same order as GetFileNames, so results match items only by position.
''' InitialCommon must run before RefreshCommon, which expects row 0 to hold two combos and row 1 to
''' exist.
''' </summary>
Module ModuleCommon

    ''' <summary>
    ''' Creates row 0 with two drop-down-list combos and no context menu, and creates row 1 for the
    ''' name pattern. Only the second combo of row 0 is filled here, from ChooseTypeStr. The first
    ''' combo stays empty until RefreshCommon fills it for the current mode.
    ''' </summary>
    Friend Sub InitialCommon(ByRef Owner As FormMain)
        With Owner.ComboListCommon
            .Lines.IntervalValue = 18
            Dim TypeLine As ComboLine = .Lines.Add
            Dim NameLine As ComboLine = .Lines.Add
            With TypeLine
                .DefaultDropDownStyle = ComboBoxStyle.DropDownList
                .EnableContextMenu = False
                ' Left empty on purpose, because its items depend on RadioFile and are loaded in
                ' RefreshCommon.
                .AddCombo(-1)
                With .AddCombo(-1)
                    For Each Tmp As String In ChooseTypeStr
                        .Items.Add(Tmp)
                    Next
                End With
            End With
            ' Stored on the row as defaults, while RefreshCommon adds the row's actual combos
            ' later with AddCombo.
            With NameLine
                .DefaultForbiddenString = ModuleInitial.ForbiddenString
                .DefaultToolTipText = RenameFileToolTip
            End With
        End With
    End Sub
    ''' <summary>
    ''' Reloads the choices of row 0 combo 0 from ChooseFolderStr or ChooseFileStr, and rebuilds row
    ''' 1 with a fresh DefaultComboItems list. Folder mode gets one combo on item 0, and file mode
    ''' gets two combos on items 0 and 1. The item order set here is the index that TmpChangeCommon
    ''' turns into ChooseData. FinishChange also calls this after every rename, so the pattern
    ''' returns to its default each time.
    ''' </summary>
    Friend Sub RefreshCommon(ByRef Owner As FormMain)
        With Owner
            If .RadioFile.Checked = False Then
                With .ComboListCommon.Lines(0).Combos(0)
                    .Items.Clear()
                    For Each Tmp As String In ChooseFolderStr
                        .Items.Add(Tmp)
                    Next
                End With
                .ComboListCommon.Lines(0).Combos(0).SelectedIndex = 0
                With .ComboListCommon.Lines(1)
                    .Clear()
                    .DefaultComboItems.Clear()
                    ' Order matters: TmpChangeCommon's folder branch sends no Data for index 0 and
                    ' reads the combo's Tag.Data for indices 1 and 2.
                    .DefaultComboItems.Add("文件夹名")
                    .DefaultComboItems.Add("序号")
                    .DefaultComboItems.Add("日期")
                    .AddCombo(-1).SelectedIndex = 0
                End With
            ElseIf .RadioFile.Checked = True Then
                With .ComboListCommon.Lines(0).Combos(0)
                    .Items.Clear()
                    For Each Tmp As String In ChooseFileStr
                        .Items.Add(Tmp)
                    Next
                End With
                .ComboListCommon.Lines(0).Combos(0).SelectedIndex = 0
                With .ComboListCommon.Lines(1)
                    .Clear()
                    .DefaultComboItems.Clear()
                    ' In file mode TmpChangeCommon sends no Data for indices 0 and 1, and reads
                    ' Tag.Data for indices 2 and 3.
                    .DefaultComboItems.Add("文件名")
                    .DefaultComboItems.Add("扩展名")
                    .DefaultComboItems.Add("序号")
                    .DefaultComboItems.Add("日期")
                    .AddCombo(-1).SelectedIndex = 0
                    ' The default file pattern is two segments: item 0 followed by item 1.
                    .AddCombo(-1).SelectedIndex = 1
                End With
            End If
            ' Combo 1 at index 0 is the value at which ChooseItemCommon returns without doing
            ' anything, so resetting it here leaves the tab idle.
            .ComboListCommon.Lines(0).Combos(0).SelectedIndex = 0
            .ComboListCommon.Lines(0).Combos(1).SelectedIndex = 0
            .TabCommon.Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Returns one string per checked item (when Check is on) or per selected item, in collection
    ''' order. With GetFullName True each entry is the item's Tag as text. Otherwise row 0 combo 0
    ''' picks the part of the item Text. In file mode 0 gives the whole text, 1 GetP with ".", 2
    ''' GetM with ".", and 3 a StrExtract result. In folder mode 0 gives the whole text and 1 a
    ''' StrExtract result. Any other index leaves the entries Nothing.
    ''' </summary>
    Private Function GetFileNames(ByRef Owner As FormMain, _
    ByVal GetFullName As Boolean) As String()
        Dim RtStr As String()
        Dim Num As Integer
        With Owner.ComboListCommon.Lines(0)
            Num = 0
            If Owner.Check.Checked = True Then
                ' With nothing checked, Count - 1 is -1, so the array has zero length rather than
                ' being Nothing, and callers receive an empty array.
                ReDim RtStr(0 To Owner.ListFiles.CheckedItems.Count - 1)
                If GetFullName = True Then
                    For Each TmpItem As ListViewItem In Owner.ListFiles.CheckedItems
                        RtStr(Num) = CStr(TmpItem.Tag)
                        Num += 1
                    Next
                Else
                    If Owner.RadioFile.Checked = True Then
                        Select Case .Combos(0).SelectedIndex
                            Case 0
                                For Each TmpItem As ListViewItem In Owner.ListFiles.CheckedItems
                                    RtStr(Num) = TmpItem.Text
                                    Num += 1
                                Next
                            Case 1
                                For Each TmpItem As ListViewItem In Owner.ListFiles.CheckedItems
                                    RtStr(Num) = GetP(TmpItem.Text, ".")
                                    Num += 1
                                Next
                            Case 2
                                For Each TmpItem As ListViewItem In Owner.ListFiles.CheckedItems
                                    RtStr(Num) = GetM(TmpItem.Text, ".")
                                    Num += 1
                                Next
                            Case 3
                                ' Combo 0's Tag.Data must hold a ChooseData array for this cast to
                                ' succeed. One extractor is built before the loop and applied to
                                ' each item.
                                Dim TmpExtract As New StrExtract(CType(Owner.ComboListCommon.Lines(0).Combos(0).Tag.Data, ChooseData()))
                                For Each TmpItem As ListViewItem In Owner.ListFiles.CheckedItems
                                    RtStr(Num) = TmpExtract.DoExtractStr(TmpItem.Text)
                                    Num += 1
                                Next
                        End Select
                    Else
                        ' Folder mode offers only two choices, whole text or extraction.
                        Select Case .Combos(0).SelectedIndex
                            Case 0
                                For Each TmpItem As ListViewItem In Owner.ListFiles.CheckedItems
                                    RtStr(Num) = TmpItem.Text
                                    Num += 1
                                Next
                            Case 1
                                Dim TmpExtract As New StrExtract(CType(Owner.ComboListCommon.Lines(0).Combos(0).Tag.Data, ChooseData()))
                                For Each TmpItem As ListViewItem In Owner.ListFiles.CheckedItems
                                    RtStr(Num) = TmpExtract.DoExtractStr(TmpItem.Text)
                                    Num += 1
                                Next
                        End Select
                    End If
                End If
            Else
                ' Mirrors the checked branch over SelectedItems. DoTickCommon and FinishChange
                ' walk this same collection, so its order must not change while a worker runs.
                ReDim RtStr(0 To Owner.ListFiles.SelectedItems.Count - 1)
                If GetFullName = True Then
                    For Each TmpItem As ListViewItem In Owner.ListFiles.SelectedItems
                        RtStr(Num) = CStr(TmpItem.Tag)
                        Num += 1
                    Next
                Else
                    If Owner.RadioFile.Checked = True Then
                        Select Case .Combos(0).SelectedIndex
                            Case 0
                                For Each TmpItem As ListViewItem In Owner.ListFiles.SelectedItems
                                    RtStr(Num) = TmpItem.Text
                                    Num += 1
                                Next
                            Case 1
                                For Each TmpItem As ListViewItem In Owner.ListFiles.SelectedItems
                                    RtStr(Num) = GetP(TmpItem.Text, ".")
                                    Num += 1
                                Next
                            Case 2
                                For Each TmpItem As ListViewItem In Owner.ListFiles.SelectedItems
                                    RtStr(Num) = GetM(TmpItem.Text, ".")
                                    Num += 1
                                Next
                            Case 3
                                Dim TmpExtract As New StrExtract(CType(Owner.ComboListCommon.Lines(0).Combos(0).Tag.Data, ChooseData()))
                                For Each TmpItem As ListViewItem In Owner.ListFiles.SelectedItems
                                    RtStr(Num) = TmpExtract.DoExtractStr(TmpItem.Text)
                                    Num += 1
                                Next
                        End Select
                    Else
                        Select Case .Combos(0).SelectedIndex
                            Case 0
                                For Each TmpItem As ListViewItem In Owner.ListFiles.SelectedItems
                                    RtStr(Num) = TmpItem.Text
                                    Num += 1
                                Next
                            Case 1
                                Dim TmpExtract As New StrExtract(CType(Owner.ComboListCommon.Lines(0).Combos(0).Tag.Data, ChooseData()))
                                For Each TmpItem As ListViewItem In Owner.ListFiles.SelectedItems
                                    RtStr(Num) = TmpExtract.DoExtractStr(TmpItem.Text)
                                    Num += 1
                                Next
                        End Select
                    End If
                End If
            End If
        End With
        Return RtStr
    End Function

    Friend Sub ChooseItemCommon(ByVal Owner As FormMain)
        ' Index 0 is the idle choice, so the method returns before the form is disabled.
        If Owner.ComboListCommon.Lines(0).Combos(1).SelectedIndex = 0 Then Exit Sub

        ' The form stays disabled until DoTickCommon calls SetFormState(Owner, True) after the
        ' worker reports back.
        SetFormState(Owner, False)

        Dim SimpleFunctionDel As New DoTickName(AddressOf DoTickCommon)

        Dim Choose1Del As DoChooseDelegate
        Dim Choose2Del As DoChooseDelegate
        Dim Choose3Del As DoChooseDelegate
        Dim Choose4Del As DoChooseDelegate
        Dim Choose5Del As DoChooseDelegate
        Dim Choose6Del As DoChooseDelegate
        Dim Choose7Del As DoChooseDelegate
        Dim Choose8Del As DoChooseDelegate
        Dim Choose9Del As DoChooseDelegate
        Dim Choose10Del As DoChooseDelegate
        Dim Choose11Del As DoChooseFileDelegate
        Dim Choose12Del As DoChooseFileDelegate

        With Owner.ComboListCommon.Lines(0)
            Select Case .Combos(1).SelectedIndex
                Case 1
                    Choose1Del = New DoChooseDelegate(AddressOf Choose1)
                    ' BeginInvoke returns at once and the routine runs on a thread-pool thread.
                    ' GetFileNames is evaluated here on the calling thread before the worker
                    ' starts. Combo 1's Tag.Data goes along as the routine's settings.
                    Choose1Del.BeginInvoke(Owner, GetFileNames(Owner, False), .Combos(1).Tag.Data, SimpleFunctionDel, Nothing, Nothing)
                Case 2
                    Choose2Del = New DoChooseDelegate(AddressOf Choose2)
                    Choose2Del.BeginInvoke(Owner, GetFileNames(Owner, False), .Combos(1).Tag.Data, SimpleFunctionDel, Nothing, Nothing)
                Case 3
                    Choose3Del = New DoChooseDelegate(AddressOf Choose3)
                    Choose3Del.BeginInvoke(Owner, GetFileNames(Owner, False), .Combos(1).Tag.Data, SimpleFunctionDel, Nothing, Nothing)
                Case 4
                    Choose4Del = New DoChooseDelegate(AddressOf Choose4)
                    Choose4Del.BeginInvoke(Owner, GetFileNames(Owner, False), .Combos(1).Tag.Data, SimpleFunctionDel, Nothing, Nothing)
                Case 5
                    Choose5Del = New DoChooseDelegate(AddressOf Choose5)
                    Choose5Del.BeginInvoke(Owner, GetFileNames(Owner, False), .Combos(1).Tag.Data, SimpleFunctionDel, Nothing, Nothing)
                Case 6
                    Choose6Del = New DoChooseDelegate(AddressOf Choose6)
                    Choose6Del.BeginInvoke(Owner, GetFileNames(Owner, False), .Combos(1).Tag.Data, SimpleFunctionDel, Nothing, Nothing)
                Case 7
                    Choose7Del = New DoChooseDelegate(AddressOf Choose7)
                    Choose7Del.BeginInvoke(Owner, GetFileNames(Owner, False), .Combos(1).Tag.Data, SimpleFunctionDel, Nothing, Nothing)
                Case 8
                    Choose8Del = New DoChooseDelegate(AddressOf Choose8)
                    Choose8Del.BeginInvoke(Owner, GetFileNames(Owner, False), .Combos(1).Tag.Data, SimpleFunctionDel, Nothing, Nothing)
                Case 9
                    Choose9Del = New DoChooseDelegate(AddressOf Choose9)
                    Choose9Del.BeginInvoke(Owner, GetFileNames(Owner, False), .Combos(1).Tag.Data, SimpleFunctionDel, Nothing, Nothing)
                Case 10
                    Choose10Del = New DoChooseDelegate(AddressOf Choose10)
                    Choose10Del.BeginInvoke(Owner, GetFileNames(Owner, False), .Combos(1).Tag.Data, SimpleFunctionDel, Nothing, Nothing)
                Case 11
                    Choose11Del = New DoChooseFileDelegate(AddressOf Choose11)
                    ' Choose11 and Choose12 receive Tag values instead of text parts, plus a flag
                    ' that is True only in file mode.
                    If Owner.RadioFile.Checked = True Then
                        Choose11Del.BeginInvoke(Owner, GetFileNames(Owner, True), .Combos(1).Tag.Data, True, SimpleFunctionDel, Nothing, Nothing)
                    Else
                        Choose11Del.BeginInvoke(Owner, GetFileNames(Owner, True), .Combos(1).Tag.Data, False, SimpleFunctionDel, Nothing, Nothing)
                    End If
                Case 12
                    Choose12Del = New DoChooseFileDelegate(AddressOf Choose12)
                    If Owner.RadioFile.Checked = True Then
                        Choose12Del.BeginInvoke(Owner, GetFileNames(Owner, True), .Combos(1).Tag.Data, True, SimpleFunctionDel, Nothing, Nothing)
                    Else
                        Choose12Del.BeginInvoke(Owner, GetFileNames(Owner, True), .Combos(1).Tag.Data, False, SimpleFunctionDel, Nothing, Nothing)
                    End If
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Callback for the Choose routines: TickName holds one flag per item, in the order
    ''' GetFileNames produced. Each item's Checked and Selected state is set to its flag. TickName
    ''' must have at least as many entries as the collection being walked, or indexing fails.
    ''' </summary>
    Private Sub DoTickCommon(ByRef Owner As FormMain, ByRef TickName As Boolean())
        With Owner.ListFiles
            Dim Num As Integer = 0
            If Owner.Check.Checked = True Then
                For Each TmpItem As ListViewItem In .CheckedItems
                    TmpItem.Checked = TickName(Num)
                    TmpItem.Selected = TickName(Num)
                    Num += 1
                Next
            Else
                For Each TmpItem As ListViewItem In .SelectedItems
                    TmpItem.Checked = TickName(Num)
                    TmpItem.Selected = TickName(Num)
                    Num += 1
                Next
            End If
        End With
        ' Pairs with SetFormState(Owner, False) in ChooseItemCommon.
        SetFormState(Owner, True)
    End Sub

    ''' <summary>
    ''' Ignores the combos and returns the Tag text of each checked or selected item, in collection
    ''' order. An empty collection gives an empty array.
    ''' </summary>
    Private Function GetFileNames(ByRef Owner As FormMain) As String()
        Dim RtStr As String()
        Dim Num As Integer
        With Owner.ComboListCommon.Lines(0)
            Num = 0
            If Owner.Check.Checked = True Then
                ReDim RtStr(0 To Owner.ListFiles.CheckedItems.Count - 1)
                For Each TmpItem As ListViewItem In Owner.ListFiles.CheckedItems
                    RtStr(Num) = CStr(TmpItem.Tag)
                    Num += 1
                Next
            Else
                ReDim RtStr(0 To Owner.ListFiles.SelectedItems.Count - 1)
                For Each TmpItem As ListViewItem In Owner.ListFiles.SelectedItems
                    RtStr(Num) = CStr(TmpItem.Tag)
                    Num += 1
                Next
            End If
        End With
        Return RtStr
    End Function

    ''' <summary>
    ''' Disables the form's direct child controls and shows PictureWait. Then it turns each combo of
    ''' row 1 into one ChooseData segment and starts TempChangeCommon with the Tag values, the
    ''' segments, the file-mode flag and FinishChange as callback. Example: the default file
    ''' pattern, with combos on items 0 and 1, becomes {Index 0}, {Index 1}, with no Data.
    ''' </summary>
    Friend Sub TmpChangeCommon(ByRef Owner As FormMain)
        With Owner
            For Each Ctrl As Control In .Controls
                Ctrl.Enabled = False
            Next
            ' PictureWait is enabled again after the loop because the loop may have disabled it
            ' with everything else.
            .PictureWait.Enabled = True
            .PictureWait.Visible = True
        End With
        Dim SimpleFunctionDel As New DoTmpChangeName(AddressOf FinishChange)
        Dim TmpChangeDel As New ModuleTmpChange.DoTmpChangeCommon(AddressOf ModuleTmpChange.TempChangeCommon)

        ' One slot per combo; a slot stays Nothing if its combo's SelectedIndex matches no case
        ' below.
        Dim TmpChooseData(0 To Owner.ComboListCommon.Lines(1).ComboCount - 1) As ChooseData

        If Owner.RadioFile.Checked = True Then
            For TmpIndex As Integer = 0 To Owner.ComboListCommon.Lines(1).ComboCount - 1
                Select Case Owner.ComboListCommon.Lines(1).Combos(TmpIndex).SelectedIndex
                    ' -1 means the user typed text instead of picking a list item, and that typed
                    ' text is sent as literal Data.
                    Case -1
                        TmpChooseData(TmpIndex) = New ChooseData With _
                        {.Index = -1, _
                        .Data = Owner.ComboListCommon.Lines(1).Combos(TmpIndex).Text}
                    Case 0
                        TmpChooseData(TmpIndex) = New ChooseData With _
                        {.Index = 0}
                    Case 1
                        TmpChooseData(TmpIndex) = New ChooseData With _
                        {.Index = 1}
                    Case 2
                        ' Items that need settings take them from the combo's Tag.Data, which must
                        ' already be set on that combo.
                        TmpChooseData(TmpIndex) = New ChooseData With _
                        {.Index = 2, _
                        .Data = Owner.ComboListCommon.Lines(1).Combos(TmpIndex).Tag.Data}
                    Case 3
                        TmpChooseData(TmpIndex) = New ChooseData With _
                        {.Index = 3, _
                        .Data = Owner.ComboListCommon.Lines(1).Combos(TmpIndex).Tag.Data}
                End Select
            Next
        Else
            For TmpIndex As Integer = 0 To Owner.ComboListCommon.Lines(1).ComboCount - 1
                Select Case Owner.ComboListCommon.Lines(1).Combos(TmpIndex).SelectedIndex
                    Case -1
                        TmpChooseData(TmpIndex) = New ChooseData With _
                        {.Index = -1, _
                        .Data = Owner.ComboListCommon.Lines(1).Combos(TmpIndex).Text}
                    Case 0
                        TmpChooseData(TmpIndex) = New ChooseData With _
                        {.Index = 0}
                    Case 1
                        ' Folder mode has no extension item, so the index that needs Data starts
                        ' at 1 instead of 2.
                        TmpChooseData(TmpIndex) = New ChooseData With _
                        {.Index = 1, _
                        .Data = Owner.ComboListCommon.Lines(1).Combos(TmpIndex).Tag.Data}
                    Case 2
                        TmpChooseData(TmpIndex) = New ChooseData With _
                        {.Index = 2, _
                        .Data = Owner.ComboListCommon.Lines(1).Combos(TmpIndex).Tag.Data}
                End Select
            Next
        End If

        ' The Tag values are read here on the calling thread before the worker starts, in the same
        ' order FinishChange will use.
        TmpChangeDel.BeginInvoke(Owner, GetFileNames(Owner), TmpChooseData, Owner.RadioFile.Checked, SimpleFunctionDel, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Callback for TempChangeCommon: RtNames must hold one name per item of the same collection in
    ''' the same order.
    ''' </summary>
    Private Sub FinishChange(ByRef Owner As FormMain, ByRef RtNames As String())
        ' Resets both rows to their defaults before the list is updated.
        RefreshCommon(Owner)
        With Owner.ListFiles
            Dim Num As Integer = 0
            If Owner.Check.Checked = True Then
                For Each TmpItem As ListViewItem In .CheckedItems
                    ' Only Text changes and Tag is kept, so a later GetFileNames(Owner) still
                    ' returns the earlier Tag values.
                    TmpItem.Text = RtNames(Num)
                    Num += 1
                Next
            Else
                For Each TmpItem As ListViewItem In .SelectedItems
                    TmpItem.Text = RtNames(Num)
                    Num += 1
                Next
            End If
        End With
        SetFormState(Owner, True)
        ' Enabled only after a rename has completed.
        Owner.ButtonSaveChange.Enabled = True
    End Sub

End Module
