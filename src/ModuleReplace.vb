''' <summary>
''' Builds a three-row combo editor and turns its choices into new text for the items of ListFiles.
''' Row 0 picks which part of each text is worked on and what is sought. Row 1 holds the outputs for
''' each match or, in the format modes, a pattern's segments, and row 2 holds the format modes'
''' output template. ReplaceReplace reads the rows on the UI thread, takes the texts from
''' GetFileNames and starts one Replace routine through a delegate's BeginInvoke. That routine posts
''' its results through Owner.BeginInvoke to FinishChange, which writes them back item by item in
''' the same order, while ReplaceEnded reports any exception and gives the form back.
''' </summary>
Module ModuleReplace
#Region "GlobalValue"
    ''' <summary>
    ''' Items of each row-1 combo in the format modes, set by SetComboLine1FormatReplace. The index
    ''' picked is the segment kind that Replace5 and Replace6 match: 0 one character passing
    ''' IsChinese, 1 one letter, 2 one digit, 3 one character within a Char pair, 4 a number within
    ''' a Decimal pair, 5 a fixed count of any characters, 6 a run of one or more characters of any
    ''' kind. A typed entry, index -1, is literal text.
    ''' </summary>
    Friend ReplaceFormatStr() As String = {"汉字", "字母", "数字", "字母(范围)", "数字(范围)", "任意内容（位数）", "任意内容"}
    ''' <summary>
    ''' Items of row 0's second combo. Its SelectedIndex picks the branch of ReplaceReplace and so
    ''' the routine: 0 to 7 run Replace0 to Replace7 in that order, and typed text (index -1) runs
    ''' Replacef1. The case numbers are fixed in code, so reordering these items would send each
    ''' choice to a different routine.
    ''' </summary>
    Private ReplaceRangeStr() As String = {"汉字", "字母", "数字", "字母(范围)", "数字(范围)", "格式(包含)", "格式(符合)", "字符(范围)"}
    ''' <summary>
    ''' Output options for matched text that has no kind-specific options (typed search text,
    ''' extracted spans, and format segments of kind -1, 5 or 6). Index 0 emits the matched text as
    ''' it is, and index 1 passes it to CompleteString with an Integer parsed from Data(0) and with
    ''' Data(1).
    ''' </summary>
    Private ReplaceNonStr() As String = {"该字符", "补位"}
    ''' <summary>
    ''' Output options for a Chinese-character match, in the order Replace0 and the format routines
    ''' test them: 0 the character itself, 1 StrConv to simplified, 2 StrConv to traditional, 3
    ''' ExchangeChSimpleComplex.
    ''' </summary>
    Private ReplaceChStr() As String = {"该汉字", "转简体", "转繁体", "简繁转换"}
    ''' <summary>
    ''' Output options for a letter match, in the order Replace1, Replace3 and the format routines
    ''' test them: 0 the letter itself, then ExchangeLetterBig, ExchangeLetterLit and
    ''' ExchangeLetterAa for 1 to 3.
    ''' </summary>
    Private ReplaceLetterStr() As String = {"该字母", "转大写", "转小写", "大小写互换"}
    ''' <summary>
    ''' Output options for a digit or number match: 0 the matched text, 1 the value run through a
    ''' CodeBlocks built from the option's Data string, 2 CompleteString with an Integer from
    ''' Data(0) and with Data(1). The counts of these option arrays also drive the index arithmetic
    ''' in GetFormatTypeReplace.
    ''' </summary>
    Private ReplaceNumStr() As String = {"该数字", "运算", "补位"}

    ''' <summary>
    ''' Span of one matched segment in Replace5 and Replace6. StartPos is 1-based because it is
    ''' stored as the 0-based scan position plus one and later read by Mid. For an any-length
    ''' segment (kind 6), Length is filled in only once the end of the span is known.
    ''' </summary>
    Private Structure StrRange
        Dim StartPos As Integer
        Dim Length As Integer
    End Structure
    ''' <summary>
    ''' Row-2 template entry decoded by GetFormatTypeReplace. ComboIndex -1 means typed text held in
    ''' Data, -2 means a separator item was picked, and 0 or more names the row-1 segment whose
    ''' matched text is used. In that last case SelectIndex is the option within that segment's
    ''' list, and Data carries the option's parameters taken from the combo's Tag.
    ''' </summary>
    Friend Structure ReplaceL3Format
        Dim ComboIndex As Integer
        Dim SelectIndex As Integer
        Dim Data As Object
    End Structure
#End Region

    ''' <summary>
    ''' Builds the fixed layout: row 0 with two combos, and empty rows 1 and 2. Every other method
    ''' here indexes Lines(0) to Lines(2) and the two row-0 combos directly, so this must run before
    ''' any of them.
    ''' </summary>
    Friend Sub InitialReplace(ByRef Owner As FormMain)
        With Owner
            .ComboListReplace.Lines.IntervalValue = 13
            Dim com As LimitCombo
            Dim CommonRow1 As ComboLine = .ComboListReplace.Lines.Add
            With CommonRow1
                .EnableContextMenu = False
                .DefaultForbiddenString = ForbiddenString
                ' The first row-0 combo becomes a drop-down list, which RefreshReplace fills with
                ' the file or folder choices. The second keeps its style and gets ReplaceRangeStr,
                ' so text typed into it leaves SelectedIndex at -1, the typed-string case of
                ' ReplaceReplace.
                .AddCombo(-1).DropDownStyle = ComboBoxStyle.DropDownList '设置为下拉列表
                com = .AddCombo(-1) '起始位置
                For Each ss As String In ReplaceRangeStr
                    com.Items.Add(ss)
                Next
            End With
            ' Rows 1 and 2 get no combos here; the SetComboLine1 methods and
            ' SetComboLine2FormatReplace add them.
            .ComboListReplace.Lines.Add()
            .ComboListReplace.Lines.Add()
            .ComboListReplace.Lines(1).DefaultForbiddenString = ForbiddenString
            .ComboListReplace.Lines(2).DefaultForbiddenString = ForbiddenString
        End With
    End Sub
    ''' <summary>
    ''' Resets the editor for the file or folder mode picked by RadioFile. Rows 1 and 2 are cleared,
    ''' the first row-0 combo is reloaded and set to its first choice, and the second row-0 combo is
    ''' emptied.
    ''' </summary>
    Friend Sub RefreshReplace(ByRef Owner As FormMain)
        With Owner
            ' Rows 1 and 2 are cleared first because what their combos mean depends on the row-0
            ' choices being reset below.
            ClearLines12Replace(Owner)
            If .RadioFile.Checked = True Then
                ' The order of ChooseFileStr must match cases 0 to 3 of GetFileNames and
                ' TmpChanging in file mode, and ChooseFolderStr must match cases 0 and 1 in folder
                ' mode, since both methods branch on this combo's SelectedIndex.
                Dim tmpCombo As LimitCombo = .ComboListReplace.Lines(0)(0)
                tmpCombo.Items.Clear()
                For Each ss As String In ChooseFileStr
                    tmpCombo.Items.Add(ss)
                Next
                tmpCombo.SelectedIndex = 0
            Else
                Dim tmpCombo As LimitCombo = .ComboListReplace.Lines(0)(0)
                tmpCombo.Items.Clear()
                For Each ss As String In ChooseFolderStr
                    tmpCombo.Items.Add(ss)
                Next
                tmpCombo.SelectedIndex = 0
            End If
            .ComboListReplace.Lines(0)(0).SelectedIndex = 0
            .ComboListReplace.Lines(0)(1).SelectedIndex = -1
            ' Setting a space before the empty string makes the last assignment a real change of
            ' text, so the combo sees a text change even when it was already empty after
            ' deselection.
            .ComboListReplace.Lines(0)(1).Text = " "
            .ComboListReplace.Lines(0)(1).Text = ""
            .TabCommon.Refresh()
        End With
    End Sub
    ''' <summary>
    ''' Loads row 1 with the ReplaceNonStr options, which Replacef1 and Replace7 act on, after
    ''' clearing rows 1 and 2. The first combo starts at option 0, so the row emits each match
    ''' unchanged until it is edited.
    ''' </summary>
    Friend Sub SetComboLine1StrReplace(ByRef Owner As FormMain)
        With Owner.ComboListReplace.Lines(1)
            ClearLines12Replace(Owner)
            For Each s As String In ReplaceNonStr
                .DefaultComboItems.Add(s)
            Next
            .AddCombo(-1).SelectedIndex = 0
        End With
    End Sub
    ''' <summary>
    ''' Loads row 1 with the ReplaceChStr options that Replace0 acts on, after clearing rows 1 and
    ''' 2. Option 0 makes the first combo emit each matched character unchanged.
    ''' </summary>
    Friend Sub SetComboLine1ChReplace(ByRef Owner As FormMain)
        With Owner.ComboListReplace.Lines(1)
            ClearLines12Replace(Owner)
            For Each s As String In ReplaceChStr
                .DefaultComboItems.Add(s)
            Next
            .AddCombo(-1).SelectedIndex = 0
        End With
    End Sub
    ''' <summary>
    ''' Loads row 1 with the ReplaceLetterStr options that Replace1 and Replace3 act on. The first
    ''' combo starts at option 0, which keeps each letter.
    ''' </summary>
    Friend Sub SetComboLine1LetterReplace(ByRef Owner As FormMain)
        With Owner.ComboListReplace.Lines(1)
            ClearLines12Replace(Owner)
            For Each s As String In ReplaceLetterStr
                .DefaultComboItems.Add(s)
            Next
            .AddCombo(-1).SelectedIndex = 0
        End With
    End Sub
    ''' <summary>
    ''' Loads row 1 with the ReplaceNumStr options that Replace2 and Replace4 act on. The first
    ''' combo starts at option 0, which keeps the matched digit or number text.
    ''' </summary>
    Friend Sub SetComboLine1NumReplace(ByRef Owner As FormMain)
        With Owner.ComboListReplace.Lines(1)
            ClearLines12Replace(Owner)
            For Each s As String In ReplaceNumStr
                .DefaultComboItems.Add(s)
            Next
            .AddCombo(-1).SelectedIndex = 0
        End With
    End Sub
    ''' <summary>
    ''' Loads row 1 with the segment kinds of ReplaceFormatStr for Replace5 and Replace6. Unlike the
    ''' other loaders it selects nothing, so the first segment starts as typed literal text with
    ''' SelectedIndex -1. The space-then-empty assignment forces a text change, as in
    ''' RefreshReplace.
    ''' </summary>
    Friend Sub SetComboLine1FormatReplace(ByRef Owner As FormMain)
        With Owner.ComboListReplace.Lines(1)
            ClearLines12Replace(Owner)
            For Each s As String In ReplaceFormatStr
                .DefaultComboItems.Add(s)
            Next
            .AddCombo(-1).Text = " "
            .Item(0).Text = ""
        End With
    End Sub
    ''' <summary>
    ''' Empties row 1's default items and the combos of rows 1 and 2. Row 2's default items are not
    ''' touched here; SetComboLine2FormatReplace clears them itself before rebuilding.
    ''' </summary>
    Friend Sub ClearLines12Replace(ByRef Owner As FormMain)
        Owner.ComboListReplace.Lines(1).DefaultComboItems.Clear()
        Owner.ComboListReplace.Lines(1).Clear()
        Owner.ComboListReplace.Lines(2).Clear()
    End Sub
    ''' <summary>
    ''' Decodes row-2 combo ComboIndex into a ReplaceL3Format. Row 2's item list holds each row-1
    ''' segment's option list in turn, with an empty separator between groups. This method turns a
    ''' flat SelectedIndex back into a segment index and an option index by walking row 1 with the
    ''' same group sizes, so row 1 must be unchanged since that list was built.
    ''' </summary>
    Friend Function GetFormatTypeReplace(ByRef Owner As FormMain, ByVal ComboIndex As Integer) As ReplaceL3Format
        With Owner.ComboListReplace
            Dim SelIndex As Integer = .Lines(2)(ComboIndex).SelectedIndex
            ' No item picked means typed text. It is returned as Data with ComboIndex -1 and
            ' emitted literally by Replace5 and Replace6.
            If SelIndex = -1 Then
                Dim tmpL3 As ReplaceL3Format
                With tmpL3
                    .ComboIndex = -1
                    .Data = Owner.ComboListReplace.Lines(2)(ComboIndex).Text
                End With
                Return tmpL3
            End If
            Dim tmpSelIndex As Integer = -1
            Dim tmpCount As Integer
            For i As Integer = 0 To .Lines(1).ComboCount - 1
                tmpCount = 0
                Select Case .Lines(1)(i).SelectedIndex
                    Case 5, 6, -1
                        tmpCount += ReplaceNonStr.Count
                    Case 0
                        tmpCount += ReplaceChStr.Count
                    Case 1, 3
                        tmpCount += ReplaceLetterStr.Count
                    Case 2, 4
                        tmpCount += ReplaceNumStr.Count
                End Select
                ' tmpSelIndex becomes the flat index just past group i, which is the separator
                ' slot. Example: row 1 holds a Chinese segment (4 options) and then a kind-6
                ' segment (2 options), so the list is 0–3, separator 4, then 5–6. For SelIndex 5,
                ' group 0 gives 4, which is not above 5. Group 1 gives 4+2+1=7, which is above 5,
                ' so ComboIndex is 1 and SelectIndex is 2-7+5=0.
                tmpSelIndex += tmpCount + 1
                If tmpSelIndex = SelIndex Then
                    ' A picked separator gives ComboIndex -2 with no Data. The template step
                    ' treats it like typed text, so it adds nothing.
                    Dim tmpL3 As ReplaceL3Format
                    With tmpL3
                        .ComboIndex = -2
                    End With
                    Return tmpL3
                ElseIf tmpSelIndex > SelIndex Then
                    Dim tmpL3 As ReplaceL3Format
                    With tmpL3
                        .ComboIndex = i
                        .SelectIndex = tmpCount - tmpSelIndex + SelIndex
                    End With
                    ' Options that carry parameters keep them in the row-2 combo's Tag as a
                    ' ChooseData. Only its Data is copied, and only for the option indices listed
                    ' for each segment kind.
                    If Not .Lines(2)(ComboIndex).Tag Is Nothing Then
                        Select Case .Lines(1)(i).SelectedIndex
                            Case -1, 5, 6
                                Select Case tmpL3.SelectIndex
                                    Case 1
                                        tmpL3.Data = DirectCast(.Lines(2)(ComboIndex).Tag, ChooseData).Data
                                End Select
                            Case 0
                                Select Case tmpL3.SelectIndex
                                    Case 4
                                        tmpL3.Data = DirectCast(.Lines(2)(ComboIndex).Tag, ChooseData).Data
                                End Select
                            Case 1, 3
                                Select Case tmpL3.SelectIndex
                                    Case 4
                                        tmpL3.Data = DirectCast(.Lines(2)(ComboIndex).Tag, ChooseData).Data
                                End Select
                            Case 2, 4
                                Select Case tmpL3.SelectIndex
                                    Case 1, 2, 3
                                        tmpL3.Data = DirectCast(.Lines(2)(ComboIndex).Tag, ChooseData).Data
                                    Case Else
                                End Select
                        End Select
                    End If
                    Return tmpL3
                End If
            Next
        End With
    End Function
    ''' <summary>
    ''' Rebuilds row 2 for the format modes as one flat item list. Each row-1 segment's option list
    ''' is added in row-1 order, chosen by the same kind mapping GetFormatTypeReplace uses, with an
    ''' empty separator item between groups. It must run again whenever row 1 changes, or the
    ''' indices stored in row 2 decode against the wrong groups.
    ''' </summary>
    Friend Sub SetComboLine2FormatReplace(ByRef Owner As FormMain)
        With Owner.ComboListReplace.Lines(2)
            .Clear()
            .DefaultComboItems.Clear()
            For r As Integer = 0 To Owner.ComboListReplace.Lines(1).ComboCount - 1
                Select Case Owner.ComboListReplace.Lines(1)(r).SelectedIndex
                    Case 5, 6, -1
                        Dim tmp As String
                        For Each tmp In ReplaceNonStr
                            .DefaultComboItems.Add(tmp)
                        Next
                    Case 0
                        Dim tmp As String
                        For Each tmp In ReplaceChStr
                            .DefaultComboItems.Add(tmp)
                        Next
                    Case 1, 3
                        Dim tmp As String
                        For Each tmp In ReplaceLetterStr
                            .DefaultComboItems.Add(tmp)
                        Next
                    Case 2, 4
                        Dim tmp As String
                        For Each tmp In ReplaceNumStr
                            .DefaultComboItems.Add(tmp)
                        Next
                End Select
                ' No separator follows the last group. GetFormatTypeReplace still counts one slot
                ' past it, and no item occupies that slot.
                If r < Owner.ComboListReplace.Lines(1).ComboCount - 1 Then
                    .DefaultComboItems.Add("")
                End If
            Next
            .AddCombo(-1)
        End With
    End Sub

#Region "ReplaceData"
    ''' <summary>
    ''' Collects the text each Replace routine works on, in the collection's own order: one entry
    ''' per checked item when Check is ticked, otherwise one per selected item. The first row-0
    ''' combo picks which part of the text is taken. TmpChanging later walks the same collection
    ''' with the same choice and writes result i back to item i.
    ''' </summary>
    Private Function GetFileNames(ByRef Owner As FormMain) As String()
        With Owner.ComboListReplace.Lines(0)
            Dim FileNames() As String
            Dim i As Integer = 0
            If Owner.Check.Checked Then
                ' The array is sized to the item count before filling. With no items it is empty
                ' and the Replace routines loop zero times; a SelectedIndex with no case leaves
                ' every entry Nothing.
                ReDim FileNames(Owner.ListFiles.CheckedItems.Count - 1)
                If Owner.RadioFile.Checked = True Then
                    Select Case .Item(0).SelectedIndex
                        Case 0
                            For Each itm As ListViewItem In Owner.ListFiles.CheckedItems
                                FileNames(i) = itm.Text
                                i += 1
                            Next
                        Case 1
                            For Each itm As ListViewItem In Owner.ListFiles.CheckedItems
                                ' Option 1 takes GetP of the name and option 2 takes GetM, both
                                ' split at ".". TmpChanging rejoins the result with "." and the
                                ' other part in the same way.
                                FileNames(i) = ModuleFunction.GetP(itm.Text, ".")
                                i += 1
                            Next
                        Case 2
                            For Each itm As ListViewItem In Owner.ListFiles.CheckedItems
                                FileNames(i) = ModuleFunction.GetM(itm.Text, ".")
                                i += 1
                            Next
                        Case 3
                            ' Option 3 extracts the part described by the combo's Tag.Data through
                            ' StrExtract. TmpChanging recomputes the same range on write-back to
                            ' know where the result goes.
                            Dim stf As New StrExtract(.Item(0).Tag.Data)
                            For Each itm As ListViewItem In Owner.ListFiles.CheckedItems
                                FileNames(i) = stf.DoExtractStr(itm.Text)
                                i += 1
                            Next
                        Case Else
                    End Select
                Else
                    ' Folder mode offers two choices: the whole text, or a StrExtract part
                    ' described by the combo's Tag.Data.
                    Select Case .Item(0).SelectedIndex
                        Case 0
                            For Each itm As ListViewItem In Owner.ListFiles.CheckedItems
                                FileNames(i) = itm.Text
                                i += 1
                            Next
                        Case 1
                            Dim stf As New StrExtract(.Item(0).Tag.Data)
                            For Each itm As ListViewItem In Owner.ListFiles.CheckedItems
                                FileNames(i) = stf.DoExtractStr(itm.Text)
                                i += 1
                            Next
                    End Select
                End If
            Else
                ' Without Check ticked, the selected items are used instead, with the same choices
                ' per mode.
                ReDim FileNames(Owner.ListFiles.SelectedItems.Count - 1)
                If Owner.RadioFile.Checked = True Then
                    Select Case .Item(0).SelectedIndex
                        Case 0
                            For Each itm As ListViewItem In Owner.ListFiles.SelectedItems
                                FileNames(i) = itm.Text
                                i += 1
                            Next
                        Case 1
                            For Each itm As ListViewItem In Owner.ListFiles.SelectedItems
                                FileNames(i) = ModuleFunction.GetP(itm.Text, ".")
                                i += 1
                            Next
                        Case 2
                            For Each itm As ListViewItem In Owner.ListFiles.SelectedItems
                                FileNames(i) = ModuleFunction.GetM(itm.Text, ".")
                                i += 1
                            Next
                        Case 3
                            Dim stf As New StrExtract(.Item(0).Tag.Data)
                            For Each itm As ListViewItem In Owner.ListFiles.SelectedItems
                                FileNames(i) = stf.DoExtractStr(itm.Text)
                                i += 1
                            Next
                        Case Else
                    End Select
                Else
                    Select Case .Item(0).SelectedIndex
                        Case 0
                            For Each itm As ListViewItem In Owner.ListFiles.SelectedItems
                                FileNames(i) = itm.Text
                                i += 1
                            Next
                        Case 1
                            Dim stf As New StrExtract(.Item(0).Tag.Data)
                            For Each itm As ListViewItem In Owner.ListFiles.SelectedItems
                                FileNames(i) = stf.DoExtractStr(itm.Text)
                                i += 1
                            Next
                    End Select
                End If
            End If
            Return FileNames
        End With
    End Function
    ''' <summary>
    ''' Starts a replace run. The names are collected, and row 1 (and in the format modes row 2) is
    ''' copied into plain ChooseData and ReplaceL3Format arrays. Then the chosen Replace routine is
    ''' started asynchronously. The routines read no controls, so everything they use is gathered
    ''' here on the UI thread.
    ''' </summary>
    Friend Sub ReplaceReplace(ByVal Owner As FormMain)
        With Owner.ComboListReplace.Lines(1)
            ' The matching SetFormState(Owner, True) comes from FinishChange on success, or from
            ' ReplaceEnded when the routine throws; both run it on the UI thread.
            Call SetFormState(Owner, False)
            Dim FileNames() As String = GetFileNames(Owner)
            Dim i As Integer
            Select Case Owner.ComboListReplace.Lines(0)(1).SelectedIndex
                Case -1
                    '自定义字符串(包含)
                    Dim SelectData(.ComboCount - 1) As ChooseData
                    ' Each row-1 combo becomes one ChooseData holding its SelectedIndex. Typed
                    ' text (-1) keeps the text as Data, and options with parameters take the
                    ' combo's Tag instead.
                    For i = 0 To .ComboCount - 1
                        SelectData(i) = New ChooseData
                        SelectData(i).Index = .Item(i).SelectedIndex
                        Select Case SelectData(i).Index
                            Case -1
                                SelectData(i).Data = .Item(i).Text
                            Case 1
                                ' The Tag's ChooseData replaces the new object outright, so Index
                                ' and Data both come from the Tag.
                                SelectData(i) = CType(.Item(i).Tag, ChooseData)
                            Case Else
                        End Select
                    Next
                    Dim DelgLocal As New DoReplaceStr(AddressOf Replacef1)
                    Dim DlgtmpChangeName As New DoTmpChangeName(AddressOf FinishChange)
                    ' Delegate BeginInvoke runs Replacef1 on a thread-pool thread, with row 0's
                    ' typed text as the search string. Replacef1 posts its results to FinishChange
                    ' through Owner.BeginInvoke, and ReplaceEnded receives Owner as the async
                    ' state.
                    DelgLocal.BeginInvoke(Owner, FileNames, Owner.ComboListReplace.Lines(0)(1).Text, SelectData, DlgtmpChangeName, AddressOf ReplaceEnded, Owner)
                Case 0
                    '该汉字
                    Dim SelectData(.ComboCount - 1) As ChooseData
                    For i = 0 To .ComboCount - 1
                        SelectData(i) = New ChooseData
                        SelectData(i).Index = .Item(i).SelectedIndex
                        Select Case SelectData(i).Index
                            Case -1
                                SelectData(i).Data = .Item(i).Text
                            Case 4
                                SelectData(i) = CType(.Item(i).Tag, ChooseData)
                            Case Else
                        End Select
                    Next
                    Dim DelgLocal As New DoReplaceDatas(AddressOf Replace0)
                    Dim DlgtmpChangeName As New DoTmpChangeName(AddressOf FinishChange)
                    DelgLocal.BeginInvoke(Owner, FileNames, SelectData, DlgtmpChangeName, AddressOf ReplaceEnded, Owner)

                Case 1
                    '该字母
                    Dim SelectData(.ComboCount - 1) As ChooseData
                    For i = 0 To .ComboCount - 1
                        SelectData(i) = New ChooseData
                        SelectData(i).Index = .Item(i).SelectedIndex
                        Select Case SelectData(i).Index
                            Case -1
                                SelectData(i).Data = .Item(i).Text
                            Case 4
                                SelectData(i) = CType(.Item(i).Tag, ChooseData)
                            Case Else
                        End Select
                    Next
                    Dim DelgLocal As New DoReplaceDatas(AddressOf Replace1)
                    Dim DlgtmpChangeName As New DoTmpChangeName(AddressOf FinishChange)
                    DelgLocal.BeginInvoke(Owner, FileNames, SelectData, DlgtmpChangeName, AddressOf ReplaceEnded, Owner)

                Case 2
                    '该数字
                    Dim SelectData(.ComboCount - 1) As ChooseData
                    For i = 0 To .ComboCount - 1
                        SelectData(i) = New ChooseData
                        SelectData(i).Index = .Item(i).SelectedIndex
                        Select Case SelectData(i).Index
                            Case -1
                                SelectData(i).Data = .Item(i).Text
                            ' Parameters for number options come from the Tag: option 1's Data is
                            ' the CodeBlocks source string, and option 2's Data is the pair read
                            ' by CompleteString.
                            Case 1, 2, 3
                                SelectData(i) = CType(.Item(i).Tag, ChooseData)
                            Case Else
                        End Select
                    Next
                    Dim DelgLocal As New DoReplaceDatas(AddressOf Replace2)
                    Dim DlgtmpChangeName As New DoTmpChangeName(AddressOf FinishChange)
                    DelgLocal.BeginInvoke(Owner, FileNames, SelectData, DlgtmpChangeName, AddressOf ReplaceEnded, Owner)

                Case 3
                    '字母(范围)
                    Dim SelectRange() As ChooseData
                    ReDim SelectRange(.ComboCount - 1)
                    For i = 0 To .ComboCount - 1
                        SelectRange(i) = New ChooseData
                        SelectRange(i).Index = .Item(i).SelectedIndex
                        Select Case SelectRange(i).Index
                            Case -1
                                SelectRange(i).Data = .Item(i).Text
                            Case 4
                                SelectRange(i) = CType(.Item(i).Tag, ChooseData)
                            Case Else
                        End Select
                    Next
                    Dim DelgLocal As New DoReplaceRangeDatas(AddressOf Replace3)
                    Dim DlgtmpChangeName As New DoTmpChangeName(AddressOf FinishChange)
                    ' The letter range is the Data of the Tag on row 0's second combo; Replace3
                    ' reads Chars from its elements 0 and 1.
                    DelgLocal.BeginInvoke(Owner, FileNames, DirectCast(Owner.ComboListReplace.Lines(0)(1).Tag, ChooseData).Data, SelectRange, DlgtmpChangeName, AddressOf ReplaceEnded, Owner)
                Case 4
                    '数字(范围)
                    Dim SelectRange() As ChooseData
                    ReDim SelectRange(.ComboCount - 1)
                    For i = 0 To .ComboCount - 1
                        SelectRange(i) = New ChooseData
                        SelectRange(i).Index = .Item(i).SelectedIndex
                        Select Case SelectRange(i).Index
                            Case -1
                                SelectRange(i).Data = .Item(i).Text
                            Case 1, 2, 3
                                SelectRange(i) = CType(.Item(i).Tag, ChooseData)
                            Case Else
                        End Select
                    Next
                    Dim DelgLocal As New DoReplaceRangeDatas(AddressOf Replace4)
                    Dim DlgtmpChangeName As New DoTmpChangeName(AddressOf FinishChange)
                    ' Replace4 reads Decimal bounds from elements 0 and 1 of the same Tag data.
                    DelgLocal.BeginInvoke(Owner, FileNames, DirectCast(Owner.ComboListReplace.Lines(0)(1).Tag, ChooseData).Data, SelectRange, DlgtmpChangeName, AddressOf ReplaceEnded, Owner)

                Case 5
                    '格式(包含)
                    Dim SelRange() As ChooseData
                    ReDim SelRange(.ComboCount - 1)
                    For i = 0 To .ComboCount - 1
                        SelRange(i) = New ChooseData
                        SelRange(i).Index = .Item(i).SelectedIndex
                        Select Case SelRange(i).Index
                            Case -1
                                SelRange(i).Data = .Item(i).Text
                            ' Row-1 format segments 3, 4 and 5 carry their parameters in the Tag:
                            ' a Char pair, a Decimal pair and an Integer count respectively, as
                            ' Replace5 and Replace6 read them.
                            Case 3, 4, 5
                                SelRange(i) = CType(.Item(i).Tag, ChooseData)
                            Case Else
                        End Select
                    Next
                    ' Row 2 is decoded into one ReplaceL3Format per combo. This template array
                    ' goes through the delegate's Object slot, so inside Replace5 it arrives as
                    ' NewData, while the row-1 segments arrive as FormatData.
                    Dim FormatData(Owner.ComboListReplace.Lines(2).ComboCount - 1) As ReplaceL3Format
                    For i = 0 To Owner.ComboListReplace.Lines(2).ComboCount - 1
                        FormatData(i) = GetFormatTypeReplace(Owner, i)
                    Next
                    Dim DelgLocal As New DoReplaceRangeDatas(AddressOf Replace5)
                    Dim DlgtmpChangeName As New DoTmpChangeName(AddressOf FinishChange)
                    DelgLocal.BeginInvoke(Owner, FileNames, FormatData, SelRange, DlgtmpChangeName, AddressOf ReplaceEnded, Owner)
                Case 6
                    '格式(符合)
                    Dim SelRange() As ChooseData
                    ReDim SelRange(.ComboCount - 1)
                    For i = 0 To .ComboCount - 1
                        SelRange(i) = New ChooseData
                        SelRange(i).Index = .Item(i).SelectedIndex
                        Select Case SelRange(i).Index
                            Case -1
                                SelRange(i).Data = .Item(i).Text
                            Case 3, 4, 5
                                SelRange(i) = CType(.Item(i).Tag, ChooseData)
                            Case Else
                        End Select
                    Next
                    Dim FormatData(Owner.ComboListReplace.Lines(2).ComboCount - 1) As ReplaceL3Format
                    For i = 0 To Owner.ComboListReplace.Lines(2).ComboCount - 1
                        FormatData(i) = GetFormatTypeReplace(Owner, i)
                    Next
                    ' Replace6 takes the same inputs as case 5 but needs the pattern to run from
                    ' the name's first character to its last.
                    Dim DelgLocal As New DoReplaceRangeDatas(AddressOf Replace6)
                    Dim DlgtmpChangeName As New DoTmpChangeName(AddressOf FinishChange)
                    DelgLocal.BeginInvoke(Owner, FileNames, FormatData, SelRange, DlgtmpChangeName, AddressOf ReplaceEnded, Owner)
                Case 7
                    '字符(范围)

                    Dim SelRange() As ChooseData
                    ReDim SelRange(.ComboCount - 1)
                    For i = 0 To .ComboCount - 1
                        SelRange(i) = New ChooseData
                        SelRange(i).Index = .Item(i).SelectedIndex
                        Select Case SelRange(i).Index
                            Case -1
                                SelRange(i).Data = .Item(i).Text
                            Case 1
                                SelRange(i) = CType(.Item(i).Tag, ChooseData)
                            Case Else
                        End Select
                    Next
                    Dim DelgLocal As New DoReplaceRangeDatas(AddressOf Replace7)
                    Dim DlgtmpChangeName As New DoTmpChangeName(AddressOf FinishChange)
                    ' Replace7 hands this Tag data to StrExtract to find the span to replace.
                    DelgLocal.BeginInvoke(Owner, FileNames, DirectCast(Owner.ComboListReplace.Lines(0)(1).Tag, ChooseData).Data, SelRange, DlgtmpChangeName, AddressOf ReplaceEnded, Owner)
                Case Else
            End Select
        End With
    End Sub

#Region "Replace"
    ''' <summary>
    ''' Signature of Replacef1, whose OldString is the typed search text from row 0.
    ''' </summary>
    Private Delegate Sub DoReplaceStr(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal OldString As String, ByVal NewString() As ChooseData, ByVal CompleteCallBack As DoTmpChangeName)
    ''' <summary>
    ''' Signature shared by Replace0, Replace1 and Replace2, which need only the row-1 outputs.
    ''' </summary>
    Private Delegate Sub DoReplaceDatas(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal NewData() As ChooseData, ByVal CompleteCallBack As DoTmpChangeName)
    ''' <summary>
    ''' The Object slot carries row 0's Tag data for Replace3, Replace4 and Replace7, and the row-2
    ''' ReplaceL3Format array for Replace5 and Replace6.
    ''' </summary>
    Private Delegate Sub DoReplaceRangeDatas(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal SelectRange As Object, ByVal NewData() As ChooseData, ByVal CompleteCallBack As DoTmpChangeName)

    ''' <summary>
    ''' Ends a Replace routine, whose state is the form: an error it threw is shown, and the form is
    ''' given back with the names as they were.
    ''' </summary>
    Private Sub ReplaceEnded(ByVal Result As IAsyncResult)
        Try
            ' AsyncDelegate is typed Object, so EndInvoke is bound late. The two Nothing arguments
            ' fill the ByRef Owner and FileNames slots of the delegate's EndInvoke. EndInvoke
            ' rethrows any exception the routine raised, which lands in the Catch.
            CType(Result, Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate.EndInvoke(Nothing, Nothing, Result)
        Catch ex As Exception
            MsgBox("在替换时遇到错误：" & vbCrLf & ex.Message & vbCrLf & "操作已终止！", , "错误")
            Dim Owner As FormMain = Result.AsyncState
            ' This callback runs on the worker thread, so the form is given back through
            ' Owner.BeginInvoke. On success nothing is done here, since the routine has already
            ' posted FinishChange.
            Owner.BeginInvoke(New Action(Sub() SetFormState(Owner, True)))
        End Try
    End Sub

    ''' <summary>
    ''' Replaces each non-overlapping occurrence of OldString, scanned left to right, with the
    ''' concatenated outputs of NewString in row order; other characters are copied. Example: name
    ''' "a--b--c", OldString "--" and outputs [typed "_", option 0] give "a_--b_--c".
    ''' </summary>
    Private Sub Replacef1(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal OldString As String, ByVal NewString() As ChooseData, ByVal CompleteCallBack As DoTmpChangeName)
        Dim AfterFile(FileNames.Count - 1) As String
        Dim i, j As Integer
        For i = 0 To FileNames.Count - 1
            For j = 0 To FileNames(i).Count - 1
                ' j is a 0-based index into the name and is given to MatchString as the place to
                ' compare from.
                If MatchString(FileNames(i), j, OldString) Then
                    For Each ss As ChooseData In NewString
                        Select Case ss.Index
                            Case -1
                                AfterFile(i) &= DirectCast(ss.Data, String)
                            Case 0
                                AfterFile(i) &= OldString
                            Case 1
                                AfterFile(i) &= CompleteString(OldString, Integer.Parse(ss.Data(0)), ss.Data(1))
                            Case Else
                        End Select
                    Next
                    ' Moves j to the last character of the match, so the loop's own step lands
                    ' just after it and matched text is never scanned again.
                    j += OldString.Count - 1
                Else
                    AfterFile(i) &= FileNames(i)(j)
                End If
            Next
        Next
        ' Results go back to the UI thread through the form's BeginInvoke, which calls
        ' FinishChange with Owner and the new names.
        Owner.BeginInvoke(CompleteCallBack, Owner, AfterFile)
    End Sub
    ''' <summary>
    ''' Rewrites each character that passes the Asc test below, replacing it with the outputs of
    ''' NewData in row order; all other characters are copied. Example: outputs [typed "(", option
    ''' 0, typed ")"] turn one such character X into "(X)".
    ''' </summary>
    Private Sub Replace0(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal NewData() As ChooseData, ByVal CompleteCallBack As DoTmpChangeName)
        Dim AfterFile(FileNames.Count - 1) As String
        Dim i, j As Integer
        For i = 0 To FileNames.Count - 1
            For j = 0 To FileNames(i).Count - 1
                ' The test keeps characters for which Asc gives a negative value, and Asc depends
                ' on the system ANSI code page. The format routines use IsChinese instead.
                If Asc(FileNames(i)(j)) < 0 Then
                    For Each ss As ChooseData In NewData
                        Select Case ss.Index
                            Case 4
                            Case -1
                                AfterFile(i) &= DirectCast(ss.Data, String)
                            Case 0
                                AfterFile(i) &= FileNames(i)(j)
                            Case 1
                                AfterFile(i) &= StrConv(FileNames(i)(j), VbStrConv.SimplifiedChinese)
                            Case 2
                                AfterFile(i) &= StrConv(FileNames(i)(j), VbStrConv.TraditionalChinese)
                            Case 3
                                AfterFile(i) &= ExchangeChSimpleComplex(FileNames(i)(j))
                            Case Else
                        End Select
                    Next
                Else
                    AfterFile(i) &= FileNames(i)(j)
                End If
            Next
        Next
        Owner.BeginInvoke(CompleteCallBack, Owner, AfterFile)
    End Sub
    ''' <summary>
    ''' Handles letters, meaning characters that pass IsMatch against "a"–"z" or "A"–"Z". Each
    ''' letter is replaced by the outputs in row order on its own, so "Ab" with outputs [option 0,
    ''' option 0] becomes "AAbb".
    ''' </summary>
    Private Sub Replace1(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal NewData() As ChooseData, ByVal CompleteCallBack As DoTmpChangeName)
        Dim AfterFile(FileNames.Count - 1) As String
        Dim i, j As Integer

        For i = 0 To FileNames.Count - 1
            For j = 0 To FileNames(i).Count - 1
                If IsMatch(FileNames(i)(j), "a"c, "z"c) OrElse IsMatch(FileNames(i)(j), "A"c, "Z"c) Then
                    For Each ss As ChooseData In NewData
                        Select Case ss.Index
                            Case 4
                            Case -1
                                AfterFile(i) &= DirectCast(ss.Data, String)
                            Case 0
                                AfterFile(i) &= FileNames(i)(j)
                            Case 1
                                AfterFile(i) &= ExchangeLetterBig(FileNames(i)(j))
                            Case 2
                                AfterFile(i) &= ExchangeLetterLit(FileNames(i)(j))
                            Case 3
                                AfterFile(i) &= ExchangeLetterAa(FileNames(i)(j))
                            Case Else
                        End Select
                    Next
                Else
                    AfterFile(i) &= FileNames(i)(j)
                End If
            Next
        Next
        Owner.BeginInvoke(CompleteCallBack, Owner, AfterFile)
    End Sub
    ''' <summary>
    ''' Handles each digit "0"–"9" on its own, so a run such as "12" is treated as the separate
    ''' values 1 and 2. Replace4 is the routine that reads whole numbers.
    ''' </summary>
    Private Sub Replace2(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal NewData() As ChooseData, ByVal CompleteCallBack As DoTmpChangeName)
        Dim AfterFile(FileNames.Count - 1) As String
        Dim CB(NewData.Count - 1) As CodeBlocks
        Dim i, j As Integer
        ' A CodeBlocks is built once for each option-1 output from its Data string, before the
        ' scan, so every digit reuses it. CB keeps the index of its NewData entry and stays
        ' Nothing for other outputs.
        For i = 0 To NewData.Count - 1
            If NewData(i).Index = 1 Then
                CB(i) = New CodeBlocks(DirectCast(NewData(i).Data, String), 0)
            End If
        Next
        For i = 0 To FileNames.Count - 1
            For j = 0 To FileNames(i).Count - 1
                If IsMatch(FileNames(i)(j), "0"c, "9"c) Then
                    For k As Integer = 0 To NewData.Count - 1
                        Select Case NewData(k).Index
                            Case 3
                            Case -1
                                AfterFile(i) &= DirectCast(NewData(k).Data, String)
                            Case 0
                                AfterFile(i) &= FileNames(i)(j)
                            Case 1
                                ' DoWork receives the digit's value, 0 to 9, and its result is
                                ' appended as text.
                                AfterFile(i) &= CB(k).DoWork(Integer.Parse(FileNames(i)(j))).ToString
                            Case 2
                                ' CompleteString receives the single digit as a String, plus the
                                ' Integer from Data(0) and Data(1).
                                AfterFile(i) &= CompleteString(CType(FileNames(i)(j), String), Integer.Parse(NewData(k).Data(0)), NewData(k).Data(1))
                            Case Else
                        End Select
                    Next
                Else
                    AfterFile(i) &= FileNames(i)(j)
                End If
            Next
        Next
        Owner.BeginInvoke(CompleteCallBack, Owner, AfterFile)
    End Sub
    ''' <summary>
    ''' Like Replace1, but the characters rewritten are those IsMatch accepts between the two Chars
    ''' held in SelectRange, and the letter options apply to them.
    ''' </summary>
    Private Sub Replace3(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal SelectRange As Object, ByVal NewData() As ChooseData, ByVal CompleteCallBack As DoTmpChangeName)
        Dim AfterFile(FileNames.Count - 1) As String
        ' SelectRange is an Object, so its elements are read by late binding. Each must hold a
        ' Char, or DirectCast throws and ReplaceEnded reports the error.
        Dim start As Char = DirectCast(SelectRange(0), Char)
        Dim over As Char = DirectCast(SelectRange(1), Char)
        Dim i, j As Integer
        For i = 0 To FileNames.Count - 1
            For j = 0 To FileNames(i).Count - 1
                If IsMatch(FileNames(i)(j), start, over) Then
                    For Each ss As ChooseData In NewData
                        Select Case ss.Index
                            Case 4
                            Case -1
                                AfterFile(i) &= DirectCast(ss.Data, String)
                            Case 0
                                AfterFile(i) &= FileNames(i)(j)
                            Case 1
                                AfterFile(i) &= ExchangeLetterBig(FileNames(i)(j))
                            Case 2
                                AfterFile(i) &= ExchangeLetterLit(FileNames(i)(j))
                            Case 3
                                AfterFile(i) &= ExchangeLetterAa(FileNames(i)(j))
                            Case Else
                        End Select
                    Next
                Else
                    AfterFile(i) &= FileNames(i)(j)
                End If
            Next
        Next
        Owner.BeginInvoke(CompleteCallBack, Owner, AfterFile)
    End Sub
    ''' <summary>
    ''' Rewrites whole numbers: GetNum reads the number starting at each position, and a number
    ''' whose value lies in [st, ed] is replaced by the outputs in row order. A position where Num
    ''' is not above -1 is copied one character at a time.
    ''' </summary>
    Private Sub Replace4(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal SelectRange As Object, ByVal NewData() As ChooseData, ByVal CompleteCallBack As DoTmpChangeName)
        Dim AfterFile(FileNames.Count - 1) As String
        Dim CB(NewData.Count - 1) As CodeBlocks
        Dim st, ed As Decimal
        st = DirectCast(SelectRange(0), Decimal)
        ed = DirectCast(SelectRange(1), Decimal)
        Dim ni As NumInf
        Dim pos As Integer
        Dim i As Integer
        pos = -1
        For k As Integer = 0 To NewData.Count - 1
            If NewData(k).Index = 1 Then
                ' CodeBlocks objects are built once for each option-1 output before the scan, and
                ' CB(k) pairs with NewData(k).
                CB(k) = New CodeBlocks(DirectCast(NewData(k).Data, String), 1)
            End If
        Next
        For i = 0 To FileNames.Count - 1
            pos = 0
            ' pos is 0-based, and each branch below advances it by exactly what it consumed: a
            ' number's ni.Length, or one character.
            Do While pos < FileNames(i).Count
                ni = GetNum(FileNames(i), pos)
                ' Both bounds are inclusive.
                If ni.Num >= st AndAlso ni.Num <= ed Then
                    For k As Integer = 0 To NewData.Count - 1
                        Select Case NewData(k).Index
                            Case 3
                            Case -1
                                AfterFile(i) &= DirectCast(NewData(k).Data, String)
                            Case 0
                                ' Mid is 1-based, hence pos + 1. Option 0 keeps the number's text
                                ' as it stands in the name, leading zeros included.
                                AfterFile(i) &= Mid(FileNames(i), pos + 1, ni.Length)
                            Case 1
                                AfterFile(i) &= CB(k).DoWork(ni.Num).ToString
                            Case 2
                                ' Option 2 passes ni.Num.ToString, the value's own text, rather
                                ' than the characters found in the name, unlike option 0.
                                AfterFile(i) &= CompleteString(ni.Num.ToString, Integer.Parse(NewData(k).Data(0)), NewData(k).Data(1))
                            Case Else
                        End Select
                    Next
                    pos += ni.Length
                ElseIf ni.Num > -1 Then
                    ' An out-of-range number is copied from the name as it stands, leading zeros
                    ' included, and the scan skips its ni.Length characters.
                    AfterFile(i) &= Mid(FileNames(i), pos + 1, ni.Length)
                    pos += ni.Length
                Else
                    AfterFile(i) &= FileNames(i)(pos)
                    pos += 1
                End If
            Loop
        Next
        Owner.BeginInvoke(CompleteCallBack, Owner, AfterFile)
    End Sub
    ''' <summary>
    ''' Finds the first place in each name where row 1's segments match one after another, then
    ''' replaces that span with the row-2 template, keeping the text before and after it. Here
    ''' NewData is the template and FormatData holds the row-1 segments, and each segment's span is
    ''' kept in rg for the template step. A segment the template does not reference is dropped from
    ''' the result, and one segment may be used several times.
    ''' </summary>
    Private Sub Replace5(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal NewData As Object, ByVal FormatData() As ChooseData, ByVal CompleteCallBack As DoTmpChangeName)
        Dim AfterFile(FileNames.Count - 1) As String
        Dim FmtData() As ReplaceL3Format = CType(NewData, ReplaceL3Format())
        Dim CB(FmtData.Count - 1) As CodeBlocks
        ' A CodeBlocks is built for each template entry that asks for option 1 on a digit or
        ' number segment. CB is indexed by template entry, the same index the template step uses
        ' as CB(j).
        For i As Integer = 0 To FmtData.Count - 1
            If FmtData(i).ComboIndex >= 0 Then
                If FormatData(FmtData(i).ComboIndex).Index = 2 OrElse FormatData(FmtData(i).ComboIndex).Index = 4 Then
                    If FmtData(i).SelectIndex = 1 Then
                        ' NewData(i) is a late-bound index into the same array as FmtData, so this
                        ' reads FmtData(i).Data, the expression text taken from the combo's Tag.
                        CB(i) = New CodeBlocks(DirectCast(NewData(i).Data, String), 1)
                    End If
                End If
            End If
        Next
        ' rg is reused across attempts and names. A successful pass sets each entry it reaches,
        ' and only those values are read by the template step.
        Dim rg(FormatData.Count - 1) As StrRange
        Dim orSection As Boolean = False
        Dim ni As NumInf
        For i As Integer = 0 To FileNames.Count - 1
            Dim Pos As Integer = 0
            ' An any-length span never carries over from one name to the next, so orSection is
            ' reset for each name.
            orSection = False
' Matching restarts at segment 0 each time a segment fails, so the first place in the name where
' all segments match in a row is used. A later segment's failure starts the next attempt one
' character after the failed attempt's first one (rg(0).StartPos is that 0-based position). Reaching
' the end of the name means no match, and the name is left unchanged.
LoopStart:
            ' This also stops an empty name at once, since Pos starts at 0.
            If Pos = FileNames(i).Count Then
                AfterFile(i) = FileNames(i)
                Continue For
            End If
            For j As Integer = 0 To FormatData.Count - 1
                If Not orSection Then
                    Select Case FormatData(j).Index
                        Case -1
                            Dim tmpstr As String = DirectCast(FormatData(j).Data, String)
                            If MatchString(FileNames(i), Pos, tmpstr) Then
                                ' Literal text must appear exactly at Pos. Its span starts at Pos
                                ' + 1 because rg keeps Mid's 1-based positions.
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = tmpstr.Count}
                                Pos += tmpstr.Count
                            Else
                                Pos = If(j > 0, rg(0).StartPos, Pos + 1)
                                GoTo LoopStart
                            End If
                        Case 0
                            ' Kinds 0 to 3 each take exactly one character, tested by IsChinese,
                            ' the letter ranges, the digit range or the segment's own Char pair.
                            If IsChinese(FileNames(i)(Pos)) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = 1}
                            Else
                                Pos = If(j > 0, rg(0).StartPos, Pos + 1)
                                GoTo LoopStart
                            End If
                            Pos += 1
                        Case 1
                            If IsMatch(FileNames(i)(Pos), "a"c, "z"c) OrElse IsMatch(FileNames(i)(Pos), "A"c, "Z"c) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = 1}
                            Else
                                Pos = If(j > 0, rg(0).StartPos, Pos + 1)
                                GoTo LoopStart
                            End If
                            Pos += 1
                        Case 2
                            If IsMatch(FileNames(i)(Pos), "0"c, "9"c) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = 1}
                            Else
                                Pos = If(j > 0, rg(0).StartPos, Pos + 1)
                                GoTo LoopStart
                            End If
                            Pos += 1
                        Case 3
                            If IsMatch(FileNames(i)(Pos), DirectCast(FormatData(j).Data(0), Char), DirectCast(FormatData(j).Data(1), Char)) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = 1}
                            Else
                                Pos = If(j > 0, rg(0).StartPos, Pos + 1)
                                GoTo LoopStart
                            End If
                            Pos += 1
                        Case 4
                            ' A number segment reads the whole number at Pos. When the first
                            ' segment finds an out-of-range number, the scan skips all its digits,
                            ' so digits inside a longer number are never tried alone. Example: in
                            ' "x123" with range 20 to 30, if GetNum reports 123 with Length 3, the
                            ' scan jumps to the end instead of matching "23".
                            ni = GetNum(FileNames(i), Pos)
                            If ni.Num >= DirectCast(FormatData(j).Data(0), Decimal) AndAlso ni.Num <= DirectCast(FormatData(j).Data(1), Decimal) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = ni.Length}
                            ElseIf ni.Num > -1 Then
                                Pos = If(j > 0, rg(0).StartPos, Pos + ni.Length)
                                GoTo LoopStart
                            Else
                                Pos = If(j > 0, rg(0).StartPos, Pos + 1)
                                GoTo LoopStart
                            End If
                            Pos += ni.Length
                        Case 5
                            ' Kind 5 takes Data characters without looking at them. If that runs
                            ' past the end of the name, the length check below rejects the name.
                            rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = DirectCast(FormatData(j).Data, Integer)}
                            Pos += rg(j).Length
                        ' Kind 6 opens an any-length span of at least one character. Its Length
                        ' stays unset until the forward search in the Else branch finds the next
                        ' segment, or, if this is the last segment, until the end of the name.
                        Case 6
                            rg(j) = New StrRange With {.StartPos = Pos + 1}
                            Pos += 1
                            orSection = True
                        Case Else
                    End Select
                Else
                    ' With orSection set, segment j is searched for from Pos onward instead of
                    ' being required at Pos, and the first place it matches ends the open span.
                    ' Reaching the end of the name gives up on the whole name, with no later start
                    ' tried.
                    Do
                        If Pos = FileNames(i).Count Then
                            AfterFile(i) = FileNames(i)
                            GoTo NextFile
                        End If
                        Select Case FormatData(j).Index
                            Case -1
                                Dim tmpstr As String = DirectCast(FormatData(j).Data, String)
                                If MatchString(FileNames(i), Pos, tmpstr) Then
                                    rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = tmpstr.Count}
                                    Pos += tmpstr.Count
                                    Exit Do
                                Else
                                    Pos += 1
                                    Continue Do
                                End If
                            Case 0
                                If IsChinese(FileNames(i)(Pos)) Then
                                    rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = 1}
                                Else
                                    Pos += 1
                                    Continue Do
                                End If
                                Pos += 1
                                Exit Do
                            Case 1
                                If IsMatch(FileNames(i)(Pos), "a"c, "z"c) OrElse IsMatch(FileNames(i)(Pos), "A"c, "Z"c) Then
                                    rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = 1}
                                Else
                                    Pos += 1
                                    Continue Do
                                End If
                                Pos += 1
                                Exit Do
                            Case 2
                                If IsMatch(FileNames(i)(Pos), "0"c, "9"c) Then
                                    rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = 1}
                                Else
                                    Pos += 1
                                    Continue Do
                                End If
                                Pos += 1
                                Exit Do
                            Case 3
                                If IsMatch(FileNames(i)(Pos), DirectCast(FormatData(j).Data(0), Char), DirectCast(FormatData(j).Data(1), Char)) Then
                                    rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = 1}
                                Else
                                    Pos += 1
                                    Continue Do
                                End If
                                Pos += 1
                                Exit Do
                            Case 4
                                ni = GetNum(FileNames(i), Pos)
                                If ni.Num >= DirectCast(FormatData(j).Data(0), Decimal) AndAlso ni.Num <= DirectCast(FormatData(j).Data(1), Decimal) Then
                                    rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = ni.Length}
                                    Pos += ni.Length
                                    Exit Do
                                ElseIf ni.Num > -1 Then
                                    ' In the forward search, an out-of-range number is also
                                    ' skipped whole, so its inner digits are not tried as a
                                    ' number.
                                    Pos += ni.Length
                                    Continue Do
                                Else
                                    Pos += 1
                                    Continue Do
                                End If
                            Case 5
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = DirectCast(FormatData(j).Data, Integer)}
                                Pos += rg(j).Length
                                Exit Do
                            Case 6
                                rg(j) = New StrRange With {.StartPos = Pos + 1}
                                Pos += 1
                                ' Two any-length segments in a row: the earlier span ends where
                                ' this one begins, and orSection stays set, so the next segment is
                                ' again searched for.
                                GoTo EndOr
                            Case Else
                                Exit Do
                        End Select
                    Loop
                    orSection = False
EndOr:
                    ' The open span runs up to the found segment. Example: "a1b" with segments
                    ' letter, any, letter: the any span starts at 2 and the last letter is found
                    ' at 3, so its Length is 3 - 2 = 1 and it holds "1".
                    rg(j - 1).Length = rg(j).StartPos - rg(j - 1).StartPos
                End If
                ' The name ran out before the last segment was tried, or the last segment ran past
                ' its end, so there is no full match and the name stays as it is.
                If Pos > FileNames(i).Count OrElse (Pos = FileNames(i).Count AndAlso j <> FormatData.Count - 1) Then
                    AfterFile(i) = FileNames(i)
                    GoTo NextFile
                End If
            Next
            If orSection Then
                ' A trailing any-length span takes the rest of the name. Example: in "ab12cd" with
                ' segments digit, any, the digit is "1" at 3, and the span starts at 4 with Length
                ' 6 - 4 + 1 = 3, holding "2cd".
                rg(FormatData.Count - 1).Length = FileNames(i).Count - rg(FormatData.Count - 1).StartPos + 1
            End If
            ' Builds the replacement from the template in row-2 order. Typed entries and
            ' separators add their Data (Nothing for a separator, which adds nothing). Every other
            ' entry adds its segment's matched text, put through the option chosen for it.
            For j As Integer = 0 To FmtData.Count - 1
                If FmtData(j).ComboIndex < 0 Then
                    AfterFile(i) &= DirectCast(FmtData(j).Data, String)
                Else
                    ' trstr is the text that segment ComboIndex matched, cut with Mid from its
                    ' 1-based span.
                    Dim trstr As String = Mid(FileNames(i), rg(FmtData(j).ComboIndex).StartPos, rg(FmtData(j).ComboIndex).Length)
                    Select Case FormatData(FmtData(j).ComboIndex).Index
                        Case -1
                            Select Case FmtData(j).SelectIndex
                                Case 0
                                    AfterFile(i) &= trstr
                                Case 1
                                    AfterFile(i) &= CompleteString(trstr, Integer.Parse(FmtData(j).Data(0)), FmtData(j).Data(1))
                            End Select
                        Case 0
                            Select Case FmtData(j).SelectIndex
                                Case 0
                                    AfterFile(i) &= trstr
                                Case 1
                                    AfterFile(i) &= StrConv(trstr, VbStrConv.SimplifiedChinese)
                                Case 2
                                    AfterFile(i) &= StrConv(trstr, VbStrConv.TraditionalChinese)
                                Case 3
                                    ' A Chinese, letter or letter-range segment always spans
                                    ' exactly one character, so CChar loses nothing here or in the
                                    ' letter options below.
                                    AfterFile(i) &= ExchangeChSimpleComplex(CChar(trstr))
                                Case Else
                            End Select
                        Case 1, 3
                            Select Case FmtData(j).SelectIndex
                                Case 0
                                    AfterFile(i) &= trstr
                                Case 1
                                    AfterFile(i) &= ExchangeLetterBig(CChar(trstr))
                                Case 2
                                    AfterFile(i) &= ExchangeLetterLit(CChar(trstr))
                                Case 3
                                    AfterFile(i) &= ExchangeLetterAa(CChar(trstr))
                                Case Else
                            End Select
                        Case 2, 4
                            Select Case FmtData(j).SelectIndex
                                Case 0
                                    AfterFile(i) &= trstr
                                Case 1
                                    ' CB(j) is the CodeBlocks built above for this template entry,
                                    ' and the matched digits are parsed as a Decimal before
                                    ' DoWork.
                                    AfterFile(i) &= CB(j).DoWork(Decimal.Parse(trstr)).ToString
                                Case 2
                                    AfterFile(i) &= CompleteString(trstr, Integer.Parse(FmtData(j).Data(0)), FmtData(j).Data(1))
                                Case Else
                            End Select
                        Case 5, 6
                            Select Case FmtData(j).SelectIndex
                                Case 0
                                    AfterFile(i) &= trstr
                                Case 1
                                    AfterFile(i) &= CompleteString(trstr, Integer.Parse(FmtData(j).Data(0)), FmtData(j).Data(1))
                            End Select
                    End Select
                End If
            Next
            ' Pos becomes the 1-based position just after the last segment, so the splice keeps
            ' the text before rg(0) and after the match. Example: "ab12cd" with one digit segment
            ' and the template typed "#": the match is "1" at 3, Pos is 4, and the result is "ab"
            ' & "#" & "2cd" = "ab#2cd". Only the first match in a name is replaced.
            Pos = rg(rg.Count - 1).StartPos + rg(rg.Count - 1).Length
            AfterFile(i) = Mid(FileNames(i), 1, rg(0).StartPos - 1) & AfterFile(i) & Mid(FileNames(i), Pos, FileNames(i).Count - Pos + 1)
NextFile:
        Next
        Owner.BeginInvoke(CompleteCallBack, Owner, AfterFile)
    End Sub
    ''' <summary>
    ''' Same inputs and template step as Replace5, but the segments must cover the whole name, from
    ''' its first character to its last. The first segment is tried only at position 0, and any
    ''' failure outside an any-length search leaves the name unchanged, with no later start tried.
    ''' The result is the template output alone, with no text kept around it.
    ''' </summary>
    Private Sub Replace6(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal NewData As Object, ByVal FormatData() As ChooseData, ByVal CompleteCallBack As DoTmpChangeName)
        Dim AfterFile(FileNames.Count - 1) As String
        Dim FmtData() As ReplaceL3Format = CType(NewData, ReplaceL3Format())
        Dim CB(FmtData.Count - 1) As CodeBlocks
        For i As Integer = 0 To FmtData.Count - 1
            If FmtData(i).ComboIndex >= 0 Then
                If FormatData(FmtData(i).ComboIndex).Index = 2 OrElse FormatData(FmtData(i).ComboIndex).Index = 4 Then
                    If FmtData(i).SelectIndex = 1 Then
                        CB(i) = New CodeBlocks(DirectCast(NewData(i).Data, String), 1)
                    End If
                End If
            End If
        Next
        Dim rg(FormatData.Count - 1) As StrRange
        Dim orSection As Boolean = False
        Dim ni As NumInf
        For i As Integer = 0 To FileNames.Count - 1
            Dim Pos As Integer = 0
            orSection = False
            ' An empty name has nothing to match, as in Replace5, and stays as it is.
            If FileNames(i) = "" Then
                AfterFile(i) = FileNames(i)
                Continue For
            End If
            For j As Integer = 0 To FormatData.Count - 1
                If Not orSection Then
                    Select Case FormatData(j).Index
                        Case -1
                            Dim tmpstr As String = DirectCast(FormatData(j).Data, String)
                            If MatchString(FileNames(i), Pos, tmpstr) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = tmpstr.Count}
                                Pos += tmpstr.Count
                                GoTo CheckEnd
                            Else
                                ' Outside an any-length search, every segment must match right at
                                ' Pos, and a mismatch ends the work on this name.
                                AfterFile(i) = FileNames(i)
                                GoTo NextFile
                            End If
                        Case 0
                            If IsChinese(FileNames(i)(Pos)) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = 1}
                            Else
                                AfterFile(i) = FileNames(i)
                                GoTo NextFile
                            End If
                            Pos += 1
                            GoTo CheckEnd
                        Case 1
                            If IsMatch(FileNames(i)(Pos), "a"c, "z"c) OrElse IsMatch(FileNames(i)(Pos), "A"c, "Z"c) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = 1}
                            Else
                                AfterFile(i) = FileNames(i)
                                GoTo NextFile
                            End If
                            Pos += 1
                            GoTo CheckEnd
                        Case 2
                            If IsMatch(FileNames(i)(Pos), "0"c, "9"c) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = 1}
                            Else
                                AfterFile(i) = FileNames(i)
                                GoTo NextFile
                            End If
                            Pos += 1
                            GoTo CheckEnd
                        Case 3
                            If IsMatch(FileNames(i)(Pos), DirectCast(FormatData(j).Data(0), Char), DirectCast(FormatData(j).Data(1), Char)) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = 1}
                            Else
                                AfterFile(i) = FileNames(i)
                                GoTo NextFile
                            End If
                            Pos += 1
                            GoTo CheckEnd
                        Case 4
                            ni = GetNum(FileNames(i), Pos)
                            If ni.Num >= DirectCast(FormatData(j).Data(0), Decimal) AndAlso ni.Num <= DirectCast(FormatData(j).Data(1), Decimal) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = ni.Length}
                                Pos += ni.Length
                                GoTo CheckEnd
                            Else
                                AfterFile(i) = FileNames(i)
                                GoTo NextFile
                            End If
                        Case 5
                            rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = DirectCast(FormatData(j).Data, Integer)}
                            Pos += rg(j).Length
                            GoTo CheckEnd
                        Case 6
                            rg(j) = New StrRange With {.StartPos = Pos + 1}
                            Pos += 1
                            orSection = True
                            GoTo CheckEnd
                        Case Else
                            GoTo CheckEnd
                    End Select
                End If
                ' Every branch of the Select above jumps to CheckEnd, so this search loop is
                ' reached only while orSection is set, and it works as in Replace5.
                Do
                    If Pos = FileNames(i).Count Then
                        AfterFile(i) = FileNames(i)
                        GoTo NextFile
                    End If
                    Select Case FormatData(j).Index
                        Case -1
                            Dim tmpstr As String = DirectCast(FormatData(j).Data, String)
                            If MatchString(FileNames(i), Pos, tmpstr) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = tmpstr.Count}
                                Pos += tmpstr.Count
                                Exit Do
                            Else
                                Pos += 1
                                Continue Do
                            End If
                        Case 0
                            If IsChinese(FileNames(i)(Pos)) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = 1}
                            Else
                                Pos += 1
                                Continue Do
                            End If
                            Pos += 1
                            Exit Do
                        Case 1
                            If IsMatch(FileNames(i)(Pos), "a"c, "z"c) OrElse IsMatch(FileNames(i)(Pos), "A"c, "Z"c) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = 1}
                            Else
                                Pos += 1
                                Continue Do
                            End If
                            Pos += 1
                            Exit Do
                        Case 2
                            If IsMatch(FileNames(i)(Pos), "0"c, "9"c) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = 1}
                            Else
                                Pos += 1
                                Continue Do
                            End If
                            Pos += 1
                            Exit Do
                        Case 3
                            If IsMatch(FileNames(i)(Pos), DirectCast(FormatData(j).Data(0), Char), DirectCast(FormatData(j).Data(1), Char)) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = 1}
                            Else
                                Pos += 1
                                Continue Do
                            End If
                            Pos += 1
                            Exit Do
                        Case 4
                            ni = GetNum(FileNames(i), Pos)
                            If ni.Num >= DirectCast(FormatData(j).Data(0), Decimal) AndAlso ni.Num <= DirectCast(FormatData(j).Data(1), Decimal) Then
                                rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = ni.Length}
                                Pos += ni.Length
                                Exit Do
                            ElseIf ni.Num > -1 Then
                                Pos += ni.Length
                                Continue Do
                            Else
                                Pos += 1
                                Continue Do
                            End If
                        Case 5
                            rg(j) = New StrRange With {.StartPos = Pos + 1, .Length = DirectCast(FormatData(j).Data, Integer)}
                            Pos += rg(j).Length
                            Exit Do
                        Case 6
                            rg(j) = New StrRange With {.StartPos = Pos + 1}
                            Pos += 1
                            GoTo EndOr
                        Case Else
                            Exit Do
                    End Select
                Loop
                orSection = False
EndOr:
                ' As in Replace5, the open any-length span ends where the found segment starts.
                rg(j - 1).Length = rg(j).StartPos - rg(j - 1).StartPos
CheckEnd:
                ' A name that is used up before the last segment is left unchanged. An overrun on
                ' the last segment is caught by the Pos check after the loop.
                If Pos >= FileNames(i).Count AndAlso j <> FormatData.Count - 1 Then
                    AfterFile(i) = FileNames(i)
                    GoTo NextFile
                End If
            Next
            ' A trailing any-length span absorbs the rest of the name; otherwise Pos must sit
            ' exactly at the end. Example: segments letter, letter, number 0 to 99 accept "ab12",
            ' but leave "ab12x" as it is, because Pos stops at 4 of 5.
            If orSection Then
                rg(FormatData.Count - 1).Length = FileNames(i).Count - rg(FormatData.Count - 1).StartPos + 1
            Else
                If Pos <> FileNames(i).Count Then
                    AfterFile(i) = FileNames(i)
                    Continue For
                End If
            End If
            ' The match spans the whole name, so the template output is the full result, with
            ' nothing spliced around it.
            For j As Integer = 0 To FmtData.Count - 1
                If FmtData(j).ComboIndex < 0 Then
                    AfterFile(i) &= DirectCast(FmtData(j).Data, String)
                Else
                    Dim trstr As String = Mid(FileNames(i), rg(FmtData(j).ComboIndex).StartPos, rg(FmtData(j).ComboIndex).Length)
                    Select Case FormatData(FmtData(j).ComboIndex).Index
                        Case -1
                            Select Case FmtData(j).SelectIndex
                                Case 0
                                    AfterFile(i) &= trstr
                                Case 1
                                    AfterFile(i) &= CompleteString(trstr, Integer.Parse(FmtData(j).Data(0)), FmtData(j).Data(1))
                            End Select
                        Case 0
                            Select Case FmtData(j).SelectIndex
                                Case 0
                                    AfterFile(i) &= trstr
                                Case 1
                                    AfterFile(i) &= StrConv(trstr, VbStrConv.SimplifiedChinese)
                                Case 2
                                    AfterFile(i) &= StrConv(trstr, VbStrConv.TraditionalChinese)
                                Case 3
                                    AfterFile(i) &= ExchangeChSimpleComplex(CChar(trstr))
                                Case Else
                            End Select
                        Case 1, 3
                            Select Case FmtData(j).SelectIndex
                                Case 0
                                    AfterFile(i) &= trstr
                                Case 1
                                    AfterFile(i) &= ExchangeLetterBig(CChar(trstr))
                                Case 2
                                    AfterFile(i) &= ExchangeLetterLit(CChar(trstr))
                                Case 3
                                    AfterFile(i) &= ExchangeLetterAa(CChar(trstr))
                                Case Else
                            End Select
                        Case 2, 4
                            Select Case FmtData(j).SelectIndex
                                Case 0
                                    AfterFile(i) &= trstr
                                Case 1
                                    AfterFile(i) &= CB(j).DoWork(Decimal.Parse(trstr)).ToString
                                Case 2
                                    AfterFile(i) &= CompleteString(trstr, Integer.Parse(FmtData(j).Data(0)), FmtData(j).Data(1))
                                Case Else
                            End Select
                        Case 5, 6
                            Select Case FmtData(j).SelectIndex
                                Case 0
                                    AfterFile(i) &= trstr
                                Case 1
                                    AfterFile(i) &= CompleteString(trstr, Integer.Parse(FmtData(j).Data(0)), FmtData(j).Data(1))
                            End Select
                    End Select
                End If
            Next
NextFile:
        Next
        Owner.BeginInvoke(CompleteCallBack, Owner, AfterFile)
    End Sub
    ''' <summary>
    ''' Replaces one span per name with the outputs of NewData in row order. StrExtract finds the
    ''' span from row 0's range data, and GetExtractRange yields a 1-based first and last position,
    ''' both treated as inclusive here.
    ''' </summary>
    Private Sub Replace7(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal SelectRange() As ChooseData, ByVal NewData() As ChooseData, ByVal CompleteCallBack As DoTmpChangeName)
        Dim AfterFile(FileNames.Count - 1) As String
        Dim SE As New StrExtract(SelectRange)
        For i As Integer = 0 To FileNames.Count - 1
            Dim rg() As Integer = SE.GetExtractRange(FileNames(i))
            ' A first or last position below 1 means no span was found, and the name is kept as it
            ' is.
            If rg(0) < 1 OrElse rg(1) < 1 Then
                AfterFile(i) = FileNames(i)
                Continue For
            End If
            Dim tmpstr As String = Mid(FileNames(i), rg(0), rg(1) - rg(0) + 1)
            For Each ss As ChooseData In NewData
                Select Case ss.Index
                    Case -1
                        AfterFile(i) &= DirectCast(ss.Data, String)
                    Case 0
                        AfterFile(i) &= tmpstr
                    Case 1
                        AfterFile(i) &= CompleteString(tmpstr, Integer.Parse(ss.Data(0)), ss.Data(1))
                    Case Else
                End Select
            Next
            ' The splice is the text before the span, then the outputs, then the text after it.
            ' Example: "abcdef" with range 2 to 4 cuts "bcd" and keeps "a" and "ef" (Mid from 5
            ' for 6 - 4 = 2 characters). With outputs [typed "[", option 0, typed "]"] the result
            ' is "a[bcd]ef".
            AfterFile(i) = Mid(FileNames(i), 1, rg(0) - 1) & AfterFile(i) & Mid(FileNames(i), rg(1) + 1, FileNames(i).Count - rg(1))
        Next
        Owner.BeginInvoke(CompleteCallBack, Owner, AfterFile)
    End Sub
#End Region

    ''' <summary>
    ''' Runs on the UI thread, posted by a Replace routine through Owner.BeginInvoke. It writes the
    ''' new text into the list, gives the form back and enables ButtonSaveChange; only the ListFiles
    ''' item texts change here.
    ''' </summary>
    Private Sub FinishChange(ByRef Owner As FormMain, ByRef RtNames() As String)
        TmpChanging(Owner, RtNames)
        Call SetFormState(Owner, True)
        Owner.ButtonSaveChange.Enabled = True
    End Sub
    ''' <summary>
    ''' Writes RtNames back into ListFiles, walking the checked or selected items in the same order
    ''' and with the same row-0 choice as GetFileNames, so RtNames(i) reaches the item it came from.
    ''' That pairing holds only while the checks, the selection and row 0 are as they were when the
    ''' run started.
    ''' </summary>
    Private Sub TmpChanging(ByRef Owner As FormMain, ByRef RtNames() As String)
        With Owner.ListFiles
            Dim i As Integer
            If Owner.Check.Checked Then
                If Owner.RadioFile.Checked Then
                    Select Case Owner.ComboListReplace.Lines(0)(0).SelectedIndex
                        Case 0
                            For Each itm As ListViewItem In .CheckedItems
                                itm.Text = RtNames(i)
                                i += 1
                            Next
                        Case 1
                            Dim tmp1 As String
                            For Each itm As ListViewItem In .CheckedItems
                                ' Option 1 replaced the part GetP returned. The result is rejoined
                                ' with "." and the GetM part of the current text, or stands alone
                                ' when that part is empty.
                                tmp1 = GetM(itm.Text, ".")
                                If tmp1 <> "" Then
                                    itm.Text = RtNames(i) & "." & tmp1
                                Else
                                    itm.Text = RtNames(i)
                                End If
                                i += 1
                            Next
                        Case 2
                            Dim tmp1 As String
                            For Each itm As ListViewItem In .CheckedItems
                                ' Option 2 replaced the GetM part. An item whose GetM part is
                                ' empty is left as it is.
                                tmp1 = GetM(itm.Text, ".")
                                If tmp1 <> "" Then
                                    itm.Text = GetP(itm.Text, ".") & "." & RtNames(i)
                                End If
                                i += 1
                            Next
                        Case 3
                            ' The StrExtract range is recomputed on the current text, which is the
                            ' text GetFileNames read. The result is spliced in only when the range
                            ' is non-empty and lies within the text.
                            Dim ed As New StrExtract(Owner.ComboListReplace.Lines(0)(0).Tag.Data)
                            Dim rg() As Integer
                            For Each itm As ListViewItem In .CheckedItems
                                rg = ed.GetExtractRange(itm.Text)
                                If rg(0) >= 1 AndAlso rg(1) >= 1 AndAlso rg(1) - rg(0) + 1 >= 1 AndAlso itm.Text.Count >= rg(1) Then
                                    itm.Text = Mid(itm.Text, 1, rg(0) - 1) & RtNames(i) & Mid(itm.Text, rg(1) + 1, itm.Text.Count - rg(1))
                                End If
                                ' i advances for every item, written or not, so it stays aligned
                                ' with RtNames.
                                i += 1
                            Next
                        Case Else
                    End Select
                Else
                    ' Folder mode has the same two choices as in GetFileNames: the whole text, or
                    ' a StrExtract span.
                    Select Case Owner.ComboListReplace.Lines(0)(0).SelectedIndex
                        Case 0
                            For Each itm As ListViewItem In .CheckedItems
                                itm.Text = RtNames(i)
                                i += 1
                            Next
                        Case 1
                            Dim ed As New StrExtract(Owner.ComboListReplace.Lines(0)(0).Tag.Data)
                            Dim rg() As Integer
                            For Each itm As ListViewItem In .CheckedItems
                                rg = ed.GetExtractRange(itm.Text)
                                If rg(0) >= 1 AndAlso rg(1) >= 1 AndAlso rg(1) - rg(0) + 1 >= 1 AndAlso itm.Text.Count >= rg(1) Then
                                    itm.Text = Mid(itm.Text, 1, rg(0) - 1) & RtNames(i) & Mid(itm.Text, rg(1) + 1, itm.Text.Count - rg(1))
                                End If
                                i += 1
                            Next
                    End Select
                End If
            Else
                ' The same write-back for the selected items, used when Check is not ticked.
                If Owner.RadioFile.Checked Then
                    Select Case Owner.ComboListReplace.Lines(0)(0).SelectedIndex
                        Case 0
                            For Each itm As ListViewItem In .SelectedItems
                                itm.Text = RtNames(i)
                                i += 1
                            Next
                        Case 1
                            Dim tmp1 As String
                            For Each itm As ListViewItem In .SelectedItems
                                tmp1 = GetM(itm.Text, ".")
                                If tmp1 <> "" Then
                                    itm.Text = RtNames(i) & "." & tmp1
                                Else
                                    itm.Text = RtNames(i)
                                End If
                                i += 1
                            Next
                        Case 2
                            Dim tmp1 As String
                            For Each itm As ListViewItem In .SelectedItems
                                tmp1 = GetM(itm.Text, ".")
                                If tmp1 <> "" Then
                                    itm.Text = GetP(itm.Text, ".") & "." & RtNames(i)
                                End If
                                i += 1
                            Next
                        Case 3
                            Dim ed As New StrExtract(Owner.ComboListReplace.Lines(0)(0).Tag.Data)
                            Dim rg() As Integer
                            For Each itm As ListViewItem In .SelectedItems
                                rg = ed.GetExtractRange(itm.Text)
                                If rg(0) >= 1 AndAlso rg(1) >= 1 AndAlso rg(1) - rg(0) + 1 >= 1 AndAlso itm.Text.Count >= rg(1) Then
                                    itm.Text = Mid(itm.Text, 1, rg(0) - 1) & RtNames(i) & Mid(itm.Text, rg(1) + 1, itm.Text.Count - rg(1))
                                End If
                                i += 1
                            Next
                    End Select
                Else
                    Select Case Owner.ComboListReplace.Lines(0)(0).SelectedIndex
                        Case 0
                            For Each itm As ListViewItem In .SelectedItems
                                itm.Text = RtNames(i)
                                i += 1
                            Next
                        Case 1
                            Dim ed As New StrExtract(Owner.ComboListReplace.Lines(0)(0).Tag.Data)
                            Dim rg() As Integer
                            For Each itm As ListViewItem In .SelectedItems
                                rg = ed.GetExtractRange(itm.Text)
                                If rg(0) >= 1 AndAlso rg(1) >= 1 AndAlso rg(1) - rg(0) + 1 >= 1 AndAlso itm.Text.Count >= rg(1) Then
                                    itm.Text = Mid(itm.Text, 1, rg(0) - 1) & RtNames(i) & Mid(itm.Text, rg(1) + 1, itm.Text.Count - rg(1))
                                End If
                                i += 1
                            Next
                    End Select
                End If
            End If
        End With
    End Sub
#End Region

End Module
