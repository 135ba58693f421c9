' Sorts the items chosen in FormMain's file list into a tree of target folders, then moves or
' copies them there. DoClassify runs on the UI thread. It reads the rule rows of ComboListClassify
' into plain arrays, disables the form and starts one Classify_Single worker on a thread-pool
' thread through BeginInvoke. Each worker groups the items into a root TreeNode, either by filter,
' by extracted string, or by gaps between sorted dates, sizes or name lengths. Child nodes stand
' for folders, and leaf nodes hold the source path in Tag. The tree is confirmed through
' ShowOnOwner and carried out by DoClassifyEX, and the worker then posts CompleteClassifyAction
' back to the form's thread.
Imports System.IO
Imports System.Text.RegularExpressions
Module ModuleClassify
#Region "数据"
    Friend ClassifyType1Str() As String = {"筛选分类", "字符（范围）", "日期智能分类", "大小智能分类", "名称长度智能分类"}
    Friend ClassifyType2Str() As String = {"按字符分类"}
    Friend Classify_ReName_Str() As String = {"原文件名", "字符（范围）"}
    Friend Classify_ReNameDate_Str() As String = {"最小日期", "最大日期"}
    Friend Classify_ReNameFileLength_Str() As String = {"最小大小", "最大大小"}
    Friend Classify_ReNameNameLength_Str() As String = {"最小长度", "最大长度"}
    ''' <summary>
    ''' Rule indices of ChooseTypeStr, as ChooseItemCommon runs them: index n is Choose n.
    ''' </summary>
    Friend Enum ChooseType
        ''' <summary>
        ''' Intact_All passes an item without reading Data. As ChooseClassify casts them, rules 1 to
        ''' 6 expect a List(Of ChooseData()) in Data, 7 and 8 a ChooseData array, 9 a pattern
        ''' string, 10 and 11 a Decimal array and 12 a Date array.
        ''' </summary>
        Intact_All = 0
        Intact_Str = 1
        Intact_Reg = 2
        Extract_All = 3
        Extract_No = 4
        Extract_Reverse = 5
        Extract_Str = 6
        FileType = 7
        FileAttribute = 8
        Extract_Reg = 9
        FileNameLength = 10
        FileLength = 11
        FileDateTime = 12
    End Enum
    ''' <summary>
    ''' Part indices of the rename lists; -1 is typed text. Classify_ReName_Str: FileName, Extract_Str;
    ''' Classify_ReNameDate_Str: FileDate, FileEndDate; Classify_ReNameFileLength_Str: FileSize,
    ''' FileEndSize; Classify_ReNameNameLength_Str: Extract_All, Extract_No.
    ''' </summary>
    Friend Enum ReNameType
        ''' <summary>
        ''' Values repeat because each list is read by different code. Index 0 means FileName in
        ''' ReName_Classify, but it means FileDate, FileSize or Extract_All in the folder-title
        ''' loops of Classify_Single_2, 3 and 4. Intact_Str (-1) is typed text everywhere.
        ''' </summary>
        Intact_Str = -1
        FileName = 0
        Extract_Str = 1
        FileDate = 0
        FileEndDate = 1
        FileSize = 0
        FileEndSize = 1
        Extract_All = 0
        Extract_No = 1
    End Enum
#End Region
#Region "代码"
    ''' <summary>
    ''' Completion callback that each worker posts back to the form's thread through
    ''' Owner.BeginInvoke as its last step.
    ''' </summary>
    Friend Delegate Sub ClassifyRTAction(ByRef Owner As FormMain)
    ''' <summary>
    ''' Arguments bind by position, not by name. The Object slots let one shape carry ChooseData
    ''' arrays, a String array or an Integer, which the worker's own typed parameters then receive.
    ''' </summary>
    Private Delegate Sub ClassifyWorkType1(ByRef Owner As FormMain,
                                           ByVal FileNames() As String,
                                           ByVal ExtractData As Object,
                                           ByVal ReNameData As Object,
                                           ByVal IsFile As Boolean,
                                           ByVal IsMove As Boolean,
                                           ByVal CompleteCallBack As ClassifyRTAction)
    ''' <summary>
    ''' Used for Classify_Single_0, 3 and 4. For 3 and 4, the slots ExtractData, ReNameData1 and
    ''' ReNameData2 carry the folder-title parts, the item rename parts and the sensitivity level,
    ''' in that order.
    ''' </summary>
    Private Delegate Sub ClassifyWorkType2(ByRef Owner As FormMain,
                                           ByVal FileNames() As String,
                                           ByVal ExtractData As Object,
                                           ByVal ReNameData1 As Object,
                                           ByVal ReNameData2 As Object,
                                           ByVal IsFile As Boolean,
                                           ByVal IsMove As Boolean,
                                           ByVal CompleteCallBack As ClassifyRTAction)
    ''' <summary>
    ''' Used only for Classify_Single_2. Its ExtractData slot carries the timestamp choice, and
    ''' Level carries the sensitivity.
    ''' </summary>
    Private Delegate Sub ClassifyWorkType3(ByRef Owner As FormMain,
                                           ByVal FileNames() As String,
                                           ByVal ExtractData As Object,
                                           ByVal ReNameData1 As Object,
                                           ByVal ReNameData2 As Object,
                                           ByVal Level As Object,
                                           ByVal IsFile As Boolean,
                                           ByVal IsMove As Boolean,
                                           ByVal CompleteCallBack As ClassifyRTAction)
#Region "初始化"
    ''' <summary>
    ''' Adds exactly three rows because every DoClassify branch reads Lines(0), Lines(1) and
    ''' Lines(2). Each new row gets ForbiddenString as its default.
    ''' </summary>
    Friend Sub InitialClassify(ByRef Owner As FormMain)
        With Owner
            .ComboListClassify.Lines.IntervalValue = 6
            .ComboListClassify.Lines.Add.DefaultForbiddenString = ForbiddenString
            .ComboListClassify.Lines.Add.DefaultForbiddenString = ForbiddenString
            .ComboListClassify.Lines.Add.DefaultForbiddenString = ForbiddenString
            .ComboClassifyType1.SelectedIndex = 0
            .ComboClassifyAction.SelectedIndex = 0
        End With
    End Sub
    Friend Sub RefreshClassify(ByRef Owner As FormMain)
        With Owner

        End With
    End Sub
#End Region
#Region "执行分类"
    ''' <summary>
    ''' Runs on the UI thread, because DoClassify evaluates it as a BeginInvoke argument before the
    ''' worker starts. When Check is ticked, it takes the Tag of each checked item; otherwise, the
    ''' Tag of each selected item, in collection order. The workers use each Tag as a path. With
    ''' nothing chosen, ReDim to -1 yields an empty array, and every worker then skips DoClassifyEX.
    ''' </summary>
    Private Function GetFileNames(ByRef Owner As FormMain) As String()
        Dim lvi As ListViewItem
        Dim Names() As String
        Dim Position As Integer = 0
        With Owner
            If .Check.Checked Then
                ReDim Names(Owner.ListFiles.CheckedItems.Count - 1)
                For Each lvi In Owner.ListFiles.CheckedItems
                    Names(Position) = CStr(lvi.Tag)
                    Position += 1
                Next
            Else
                ReDim Names(Owner.ListFiles.SelectedItems.Count - 1)
                For Each lvi In Owner.ListFiles.SelectedItems
                    Names(Position) = CStr(lvi.Tag)
                    Position += 1
                Next
            End If
        End With
        Return Names
    End Function
    ''' <summary>
    ''' Every control is read here and copied into arrays, strings and integers before BeginInvoke.
    ''' The worker gets only these copies and reaches the form only through ShowOnOwner and the
    ''' completion callback.
    ''' </summary>
    Friend Sub DoClassify(ByRef Owner As FormMain)
        With Owner
            ' Paired with SetFormState(Owner, True) in CompleteClassifyAction, which the worker
            ' posts when it ends.
            SetFormState(Owner, False)
            ' Sorters are taken off both lists for the run, and CompleteClassifyAction puts
            ' LSorter0 back on them.
            Owner.ListFolder.ListViewItemSorter = Nothing
            Owner.ListFiles.ListViewItemSorter = Nothing
            Dim crtcallback As New ClassifyRTAction(AddressOf CompleteClassifyAction)
            ' Only index 0 has a branch. Within it, ComboClassifyType2 picks one of five workers.
            Select Case .ComboClassifyType1.SelectedIndex
                Case 0
                    Select Case .ComboClassifyType2.SelectedIndex
                        Case 0
                            ' Filter classify. Row 0 holds one filter per combo, row 1 the folder
                            ' name for the filter at the same position, and row 2 the rename parts
                            ' for the items.
                            Dim crtaction As New ClassifyWorkType2(AddressOf Classify_Single_0)
                            Dim Exdata(.ComboListClassify.Lines(0).ComboCount - 1) As ChooseData
                            Dim Rdata1(.ComboListClassify.Lines(1).ComboCount - 1) As String
                            Dim Rdata2(.ComboListClassify.Lines(2).ComboCount - 1) As ChooseData
                            For i As Integer = 0 To Exdata.Count - 1
                                Exdata(i) = CType(.ComboListClassify.Lines(0)(i).Tag, ChooseData)
                                ' The rule run is the one the box shows; its Tag counts only for it.
                                Exdata(i).Index = .ComboListClassify.Lines(0)(i).SelectedIndex
                            Next
                            ' Rdata1(i) names the folder for Exdata(i). Classify_Single_0 indexes
                            ' it with the position of the first filter an item passes.
                            For i As Integer = 0 To Exdata.Count - 1
                                Rdata1(i) = .ComboListClassify.Lines(1)(i).Text
                            Next
                            ' Only typed text and Extract_Str parts need Data. FileName (index 0)
                            ' needs none, because ReName_Classify takes the name from its own
                            ' argument.
                            For i As Integer = 0 To .ComboListClassify.Lines(2).ComboCount - 1
                                Rdata2(i) = New ChooseData With {.Index = Owner.ComboListClassify.Lines(2)(i).SelectedIndex}
                                Select Case Rdata2(i).Index
                                    Case ReNameType.Intact_Str
                                        Rdata2(i).Data = .ComboListClassify.Lines(2)(i).Text
                                    Case ReNameType.Extract_Str
                                        ' This Data is the ChooseData array kept in the combo's
                                        ' Tag. Ini_ReName_Classify later swaps it for a
                                        ' StrExtract.
                                        Rdata2(i).Data = CType(.ComboListClassify.Lines(2)(i).Tag, ChooseData).Data
                                End Select
                            Next
                            ' Runs the worker on a thread-pool thread. The two trailing Nothing
                            ' arguments are BeginInvoke's own AsyncCallback and state; completion
                            ' is signalled through crtcallback instead. IsMove is true only when
                            ' ComboClassifyAction index 0 is selected; otherwise items are copied.
                            crtaction.BeginInvoke(Owner, GetFileNames(Owner), Exdata, Rdata1, Rdata2, .RadioFile.Checked,
                                              .ComboClassifyAction.SelectedIndex = 0, crtcallback, Nothing,
                                              Nothing)

                        Case 1
                            ' Extract classify. Here the local Exdata holds the rename parts from
                            ' row 0 and lands in the worker's ReNameData. The extraction rule
                            ' itself is ComboClassifyType2.Tag.Data, read late-bound from the
                            ' Object Tag.
                            Dim crtaction As New ClassifyWorkType1(AddressOf Classify_Single_1)
                            Dim Exdata(.ComboListClassify.Lines(0).ComboCount - 1) As ChooseData

                            For i As Integer = 0 To .ComboListClassify.Lines(0).ComboCount - 1
                                Exdata(i) = New ChooseData With {.Index = Owner.ComboListClassify.Lines(0)(i).SelectedIndex}
                                Select Case Exdata(i).Index
                                    Case ReNameType.Intact_Str
                                        Exdata(i).Data = .ComboListClassify.Lines(0)(i).Text
                                    Case ReNameType.Extract_Str
                                        Exdata(i).Data = CType(.ComboListClassify.Lines(0)(i).Tag, ChooseData).Data
                                End Select
                            Next
                            crtaction.BeginInvoke(Owner, GetFileNames(Owner), .ComboClassifyType2.Tag.Data, Exdata, .RadioFile.Checked,
                                              .ComboClassifyAction.SelectedIndex = 0, crtcallback, Nothing,
                                              Nothing)

                        Case 2
                            ' Date classify. Lines(0)(0) picks the timestamp, Lines(0)(1) the
                            ' sensitivity, row 1 the folder-title parts and row 2 the item rename
                            ' parts.
                            Dim crtaction As New ClassifyWorkType3(AddressOf Classify_Single_2)
                            Dim ExData(.ComboListClassify.Lines(1).ComboCount - 1) As ChooseData
                            Dim RData(.ComboListClassify.Lines(2).ComboCount - 1) As ChooseData
                            For i As Integer = 0 To ExData.Count - 1
                                ExData(i) = New ChooseData With {.Index = Owner.ComboListClassify.Lines(1)(i).SelectedIndex}
                                Select Case ExData(i).Index
                                    Case ReNameType.Intact_Str
                                        ExData(i).Data = .ComboListClassify.Lines(1)(i).Text
                                    ' FileDate and FileEndDate take Tag.Data, which
                                    ' Classify_Single_2 uses as the format string for
                                    ' Date.ToString.
                                    Case ReNameType.FileDate, ReNameType.FileEndDate
                                        ExData(i).Data = CType(.ComboListClassify.Lines(1)(i).Tag, ChooseData).Data
                                End Select
                            Next
                            For i As Integer = 0 To .ComboListClassify.Lines(2).ComboCount - 1
                                RData(i) = New ChooseData With {.Index = Owner.ComboListClassify.Lines(2)(i).SelectedIndex}
                                Select Case RData(i).Index
                                    Case ReNameType.Intact_Str
                                        RData(i).Data = .ComboListClassify.Lines(2)(i).Text
                                    Case ReNameType.Extract_Str
                                        RData(i).Data = CType(.ComboListClassify.Lines(2)(i).Tag, ChooseData).Data
                                End Select
                            Next
                            ' The level is 10 minus the selected index, so index 0 gives 10 and
                            ' index 7 gives 3. A gap then starts a new group only when gap \
                            ' average exceeds the level. With level 3, a gap must be at least four
                            ' times the average.
                            crtaction.BeginInvoke(Owner, GetFileNames(Owner), .ComboListClassify.Lines(0)(0).SelectedIndex, ExData, RData, 10 - .ComboListClassify.Lines(0)(1).SelectedIndex,
                                              .RadioFile.Checked,
                                              .ComboClassifyAction.SelectedIndex = 0, crtcallback, Nothing,
                                              Nothing)
                        Case 3
                            ' Size classify. Row 1 parts carry Data only for typed text, because
                            ' FileSize and FileEndSize get their text from TransformLength in the
                            ' worker.
                            Dim crtaction As New ClassifyWorkType2(AddressOf Classify_Single_3)
                            Dim ExData(.ComboListClassify.Lines(1).ComboCount - 1) As ChooseData
                            Dim RData(.ComboListClassify.Lines(2).ComboCount - 1) As ChooseData
                            For i As Integer = 0 To ExData.Count - 1
                                ExData(i) = New ChooseData With {.Index = Owner.ComboListClassify.Lines(1)(i).SelectedIndex}
                                Select Case ExData(i).Index
                                    Case ReNameType.Intact_Str
                                        ExData(i).Data = .ComboListClassify.Lines(1)(i).Text
                                End Select
                            Next
                            For i As Integer = 0 To .ComboListClassify.Lines(2).ComboCount - 1
                                RData(i) = New ChooseData With {.Index = Owner.ComboListClassify.Lines(2)(i).SelectedIndex}
                                Select Case RData(i).Index
                                    Case ReNameType.Intact_Str
                                        RData(i).Data = .ComboListClassify.Lines(2)(i).Text
                                    Case ReNameType.Extract_Str
                                        RData(i).Data = CType(.ComboListClassify.Lines(2)(i).Tag, ChooseData).Data
                                End Select
                            Next
                            ' Here the sensitivity comes from Lines(0)(0), the only rule combo on
                            ' row 0 for this type, again as 10 minus the index.
                            crtaction.BeginInvoke(Owner, GetFileNames(Owner), ExData, RData, 10 - .ComboListClassify.Lines(0)(0).SelectedIndex,
                                              .RadioFile.Checked,
                                              .ComboClassifyAction.SelectedIndex = 0, crtcallback, Nothing,
                                              Nothing)
                        Case 4
                            ' Name-length classify, laid out like the size branch. Indices 0 and 1
                            ' of row 1 become the shortest and longest length in a group.
                            Dim crtaction As New ClassifyWorkType2(AddressOf Classify_Single_4)
                            Dim ExData(.ComboListClassify.Lines(1).ComboCount - 1) As ChooseData
                            Dim RData(.ComboListClassify.Lines(2).ComboCount - 1) As ChooseData
                            For i As Integer = 0 To ExData.Count - 1
                                ExData(i) = New ChooseData With {.Index = Owner.ComboListClassify.Lines(1)(i).SelectedIndex}
                                Select Case ExData(i).Index
                                    Case ReNameType.Intact_Str
                                        ExData(i).Data = .ComboListClassify.Lines(1)(i).Text
                                End Select
                            Next
                            For i As Integer = 0 To .ComboListClassify.Lines(2).ComboCount - 1
                                RData(i) = New ChooseData With {.Index = Owner.ComboListClassify.Lines(2)(i).SelectedIndex}
                                Select Case RData(i).Index
                                    Case ReNameType.Intact_Str
                                        RData(i).Data = .ComboListClassify.Lines(2)(i).Text
                                    Case ReNameType.Extract_Str
                                        RData(i).Data = CType(.ComboListClassify.Lines(2)(i).Tag, ChooseData).Data
                                End Select
                            Next
                            crtaction.BeginInvoke(Owner, GetFileNames(Owner), ExData, RData, 10 - .ComboListClassify.Lines(0)(0).SelectedIndex,
                                              .RadioFile.Checked,
                                              .ComboClassifyAction.SelectedIndex = 0, crtcallback, Nothing,
                                              Nothing)
                    End Select
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Runs on the form's thread because workers reach it only through Owner.BeginInvoke. It undoes
    ''' both changes made at the start of DoClassify.
    ''' </summary>
    Friend Sub CompleteClassifyAction(ByRef Owner As FormMain)
        SetFormState(Owner, True)
        Owner.ListFolder.ListViewItemSorter = Owner.LSorter0
        Owner.ListFiles.ListViewItemSorter = Owner.LSorter0
    End Sub

    ''' <summary>
    ''' Puts each item into the group of the first filter in SelectData that it passes. Items
    ''' passing none stay out of the tree and are not touched. Groups are keyed by folder text, so
    ''' two filters with the same folder name share one node. Dic maps that text to the node's index
    ''' in RootNode.Nodes, which holds because nodes are only ever appended.
    ''' </summary>
    Private Sub Classify_Single_0(ByRef Owner As FormMain,
                                  ByVal FileNames() As String,
                                  SelectData() As ChooseData,
                                  ReNameData1() As String,
                                  ReNameData2() As ChooseData,
                                  IsFile As Boolean,
                                  IsMove As Boolean,
                                  ByVal CompleteCallBack As ClassifyRTAction)
        Dim RootNode As New TreeNode
        Dim m As Integer
        Dim Dic As New Dictionary(Of String, Integer)
        Dim n As Integer = 0
        ' Must run before the loop: ReName_Classify casts each Extract_Str Data to the StrExtract
        ' made here.
        Ini_ReName_Classify(ReNameData2)
        Dim Next_Flag As Boolean
        Dim TargetFold As String
        For Each Selected As String In FileNames
            ' m counts filter positions, so ReNameData1(m) is the folder of the filter that
            ' matched.
            m = 0
            For Each Data0 As ChooseData In SelectData
                Next_Flag = ChooseClassify(Data0, Selected, GetM(Selected, "\"), IsFile)
                If Next_Flag Then
                    TargetFold = ReName_Classify(ReNameData2, GetM(Selected, "\"))
                    ' Example: filters A and B both named "X". An item passing only B gives m = 1,
                    ' and "X" is already in Dic, so the item goes under the node A created.
                    If Not Dic.ContainsKey(ReNameData1(m)) Then
                        RootNode.Nodes.Add(ReNameData1(m)).Nodes.Add(TargetFold).Tag = Selected
                        Dic.Add(ReNameData1(m), n)
                        n += 1
                    Else
                        RootNode.Nodes(Dic(ReNameData1(m))).Nodes.Add(TargetFold).Tag = Selected
                    End If
                    ' Stopping at the first match places each item in exactly one folder. An
                    ' Intact_All filter therefore catches every item that reaches it.
                    Exit For
                End If
                m += 1
            Next
        Next
        ' ShowOnOwner blocks this worker until the dialog closes, and any result but Cancel goes
        ' ahead. An empty FileNames skips DoClassifyEX, because FileNames(0) supplies the root.
        If Not ShowOnOwner(Owner, Function() New FormClassifyInf(RootNode)) = DialogResult.Cancel Then
            If FileNames.Count > 0 Then
                ' The destination root is what GetP gives for the first item. Folder node texts
                ' are appended to it.
                Call DoClassifyEX(RootNode, GetP(FileNames(0), "\"), IsFile, IsMove)
            End If
        End If
        ' Posted without waiting, and reached whether or not the dialog was cancelled, so the form
        ' is always re-enabled.
        Owner.BeginInvoke(CompleteCallBack, Owner)
    End Sub
    ''' <summary>
    ''' Runs rule Data0.Index of ChooseTypeStr on one item: the name rules test Name, the size and
    ''' date rules read Selected, a file or a folder as IsFile says.
    ''' </summary>
    Friend Function ChooseClassify(ByVal Data0 As ChooseData, ByVal Selected As String, ByVal Name As String, ByVal IsFile As Boolean) As Boolean
        ' An Index outside 0 to 12 leaves Next_Flag False, so the item matches nothing.
        Dim Next_Flag As Boolean
        Select Case Data0.Index
            Case ChooseType.Intact_All
                Next_Flag = True
            Case ChooseType.Intact_Str
                Next_Flag = Choose1(Name, CType(Data0.Data, List(Of ChooseData())))
            Case ChooseType.Intact_Reg
                Next_Flag = Choose2(Name, CType(Data0.Data, List(Of ChooseData())))
            Case ChooseType.Extract_All
                Next_Flag = Choose3(Name, CType(Data0.Data, List(Of ChooseData())))
            Case ChooseType.Extract_No
                Next_Flag = Choose4(Name, CType(Data0.Data, List(Of ChooseData())))
            Case ChooseType.Extract_Reverse
                Next_Flag = Choose5(Name, CType(Data0.Data, List(Of ChooseData())))
            Case ChooseType.Extract_Str
                Next_Flag = Choose6(Name, CType(Data0.Data, List(Of ChooseData())))
            Case ChooseType.FileType
                Next_Flag = Choose7(Name, CType(Data0.Data, ChooseData()))
            Case ChooseType.FileAttribute
                Next_Flag = Choose8(Name, CType(Data0.Data, ChooseData()))
            Case ChooseType.Extract_Reg
                ' A new Regex is built from the pattern string on every call, which means once per
                ' item for this rule.
                Next_Flag = Choose9(Name, New Regex(CStr(Data0.Data)))
            Case ChooseType.FileNameLength
                Next_Flag = Choose10(Name, CType(Data0.Data, Decimal()))
            Case ChooseType.FileLength
                ' Size and date filters read the file system, so they get the full path;
                ' the other filters get Name. Files and folders use separate checks.
                If IsFile Then
                    Next_Flag = Choose11_File(Selected, CType(Data0.Data, Decimal()))
                Else
                    Next_Flag = Choose11_Fold(Selected, CType(Data0.Data, Decimal()))
                End If
            Case ChooseType.FileDateTime
                If IsFile Then
                    Next_Flag = Choose12_File(Selected, CType(Data0.Data, Date()))
                Else
                    Next_Flag = Choose12_Fold(Selected, CType(Data0.Data, Date()))
                End If
        End Select
        Return Next_Flag
    End Function
    ''' <summary>
    ''' Groups items by the string that ve extracts from the GetM result. Items with equal strings
    ''' share one top node, in first-seen order. Each leaf's text is the rename result, and its Tag
    ''' is the source path.
    ''' </summary>
    Private Sub Classify_Single_1(ByRef Owner As FormMain,
                                  ByVal FileNames() As String,
                                  ByVal ExtractData() As ChooseData,
                                  ReNameData() As ChooseData,
                                  IsFile As Boolean,
                                  IsMove As Boolean,
                                  ByVal CompleteCallBack As ClassifyRTAction)
        ' Built once from ExtractData and reused for every item.
        Dim ve As New StrExtract(ExtractData)
        Dim RootNode As New TreeNode
        Dim cfold, m, n As String
        Dim Dic As New Dictionary(Of String, Integer)
        Dim q As Integer = 0
        Ini_ReName_Classify(ReNameData)
        For Each Selected As String In FileNames
            m = GetM(Selected, "\")
            cfold = ReName_Classify(ReNameData, m)
            n = ve.DoExtractStr(m)
            ' Dic maps the extracted text to its node index. This works because top nodes are only
            ' appended, in the same order as q.
            If Not Dic.ContainsKey(n) Then
                Dic.Add(n, q)
                q += 1
                RootNode.Nodes.Add(n).Nodes.Add(cfold).Tag = Selected
            Else
                RootNode.Nodes(Dic(n)).Nodes.Add(cfold).Tag = Selected
            End If
        Next
        If Not ShowOnOwner(Owner, Function() New FormClassifyInf(RootNode)) = DialogResult.Cancel Then
            If FileNames.Count > 0 Then
                Call DoClassifyEX(RootNode, GetP(FileNames(0), "\"), IsFile, IsMove)
            End If
        End If
        Owner.BeginInvoke(CompleteCallBack, Owner)
    End Sub
    ''' <summary>
    ''' Sorts items by one timestamp and takes the gaps in whole seconds between neighbouring
    ''' distinct times. It starts a new group after each gap whose quotient by the average gap
    ''' exceeds SensiLevel. Items with identical timestamps share one key and always stay together.
    ''' Each group becomes a top node, titled from ReNameData1 using the group's first and last
    ''' time.
    ''' </summary>
    Private Sub Classify_Single_2(ByRef Owner As FormMain,
                                  ByVal FileNames() As String,
                                  DateType As Integer,
                                  ReNameData1() As ChooseData,
                                  ReNameData2() As ChooseData,
                                  SensiLevel As Integer,
                                  IsFile As Boolean,
                                  IsMove As Boolean,
                                  ByVal CompleteCallBack As ClassifyRTAction)
        Dim Average As Integer
        ' SortedDictionary keeps the keys ascending. Each value list keeps the input order of
        ' items sharing that time.
        Dim Ddic As New SortedDictionary(Of Date, List(Of String))
        Dim TimeDif() As Integer
        Dim ValueLevel As New List(Of Integer)
        Dim RootNode As New TreeNode
        Dim m, n As Integer
        Dim PreTime As Date
        Dim dTime As Date
        ' Any exception while reading times shows a message and jumps to label 100, which only
        ' posts the callback, so nothing is moved.
        Try
            If IsFile Then
                ' DateType 0, 1 and 2 read creation, last write and last access time. Any other
                ' value leaves Ddic empty, and the worker ends at the Count = 0 test.
                Select Case DateType
                    Case 0
                        For Each h In FileNames
                            Dim Info As New FileInfo(h)
                            dTime = Info.CreationTime
                            If Ddic.ContainsKey(dTime) Then
                                Ddic(dTime).Add(h)
                            Else
                                Ddic.Add(dTime, New List(Of String))
                                Ddic(dTime).Add(h)
                            End If
                        Next
                    Case 1
                        For Each h In FileNames
                            Dim Info As New FileInfo(h)
                            dTime = Info.LastWriteTime
                            If Ddic.ContainsKey(dTime) Then
                                Ddic(dTime).Add(h)
                            Else
                                Ddic.Add(dTime, New List(Of String))
                                Ddic(dTime).Add(h)
                            End If
                        Next
                    Case 2
                        For Each h In FileNames
                            Dim Info As New FileInfo(h)
                            dTime = Info.LastAccessTime
                            If Ddic.ContainsKey(dTime) Then
                                Ddic(dTime).Add(h)
                            Else
                                Ddic.Add(dTime, New List(Of String))
                                Ddic(dTime).Add(h)
                            End If
                        Next
                End Select
            Else
                Select Case DateType
                    Case 0
                        For Each h In FileNames
                            Dim Info As New FileInfo(h)
                            dTime = Info.CreationTime
                            If Ddic.ContainsKey(dTime) Then
                                Ddic(dTime).Add(h)
                            Else
                                Ddic.Add(dTime, New List(Of String))
                                Ddic(dTime).Add(h)
                            End If
                        Next
                    Case 1
                        For Each h In FileNames
                            Dim Info As New DirectoryInfo(h)
                            dTime = Info.LastWriteTime
                            If Ddic.ContainsKey(dTime) Then
                                Ddic(dTime).Add(h)
                            Else
                                Ddic.Add(dTime, New List(Of String))
                                Ddic(dTime).Add(h)
                            End If
                        Next
                    Case 2
                        For Each h In FileNames
                            Dim Info As New DirectoryInfo(h)
                            dTime = Info.LastAccessTime
                            If Ddic.ContainsKey(dTime) Then
                                Ddic(dTime).Add(h)
                            Else
                                Ddic.Add(dTime, New List(Of String))
                                Ddic(dTime).Add(h)
                            End If
                        Next
                End Select
            End If
        Catch Ex As Exception
            MsgBox("在获取时间信息时遇到错误：" & vbCrLf & Ex.Message & vbCrLf & "操作即将终止！", , "错误")
            GoTo 100
        End Try
        ' With nothing selected there is nothing to group. There is one gap per distinct value
        ' after the first in sorted order, hence Count - 2 as the upper bound. Slot m holds the gap
        ' between keys m and m + 1.
        If Ddic.Count = 0 Then GoTo 100
        ReDim TimeDif(Ddic.Count - 2)
        m = -1
        For Each de In Ddic
            ' The first key only sets PreTime, because m is -1 there. With values 10, 20, 100 and
            ' 110, slots 0 to 2 receive 10, 80 and 10; items sharing a key add no gap.
            If m > -1 Then
                TimeDif(m) = DateToSec(de.Key - PreTime)
            End If
            m += 1
            PreTime = de.Key
        Next
        ' Int truncates before CInt, so the average never rounds up: 33.3 and 33.9 both give 33.
        ' DateToSec counts whole seconds, so the average is at least one second: times less than a
        ' second apart give gaps of 0 and stay in one group. A single key leaves no gap, and
        ' everything stays in one group.
        If TimeDif.Count > 0 Then Average = Math.Max(1, CInt(Int(TimeDif.Average)))
        '以下为无递归的平均数查找，递归有抛出异常危险
        For i = 0 To TimeDif.Count - 1
            ' Example: gaps 10, 80 and 10 give an average of Int(33.3) = 33 and quotients 0, 2 and
            ' 0. With SensiLevel 1, only gap 1 qualifies, so ValueLevel = [1]. With level 10, none
            ' qualify and everything stays in one group.
            If TimeDif(i) \ Average > SensiLevel Then
                ValueLevel.Add(i)
            End If
        Next
        m = 0
        n = 0


        ' One slot per group, since k breaks make k + 1 groups. Each slot counts distinct keys,
        ' not items.
        Dim LevelDate(ValueLevel.Count) As Integer
        ' The first group node exists before the loop, and later ones are appended as breaks are
        ' passed.
        RootNode.Nodes.Add("")
        ' Adding the last key index as a final break lets the last group run to the end and keeps
        ' ValueLevel(n) in range. Example: 4 keys with ValueLevel [1] become [1, 3]. Keys 0 and 1
        ' go to group 0, keys 2 and 3 to group 1, and LevelDate = [2, 2].
        ValueLevel.Add(Ddic.Count - 1)
        Ini_ReName_Classify(ReNameData2)
        For Each d In Ddic
            ' m is the key's sorted position. Breaks are distinct ascending indices, so one step
            ' of n per key is enough. With breaks [0, 1, 3], key 0 goes to group 0, key 1 to group
            ' 1, and keys 2 and 3 to group 2.
            If m <= ValueLevel(n) Then
                For Each d2 In d.Value
                    ' Leaf text is the item's rename result, and Tag keeps the source path for
                    ' DoClassifyEX.
                    RootNode.Nodes(n).Nodes.Add(ReName_Classify(ReNameData2, GetM(d2, "\"))).Tag = d2
                Next
            Else
                RootNode.Nodes.Add("")
                n += 1
                For Each d2 In d.Value
                    RootNode.Nodes(n).Nodes.Add(ReName_Classify(ReNameData2, GetM(d2, "\"))).Tag = d2
                Next
            End If
            LevelDate(n) += 1
            m += 1
        Next
        ' m advances by LevelDate(n) per node, so ElementAt(m) is the group's first key and
        ' ElementAt(m + LevelDate(n) - 1) its last. With LevelDate [2, 2], group 1 spans keys 2
        ' and 3.
        m = 0
        n = 0
        For Each Node As TreeNode In RootNode.Nodes
            For Each o2 As ChooseData In ReNameData1
                Select Case o2.Index
                    Case ReNameType.Intact_Str
                        ' Node text starts empty, so the parts join in list order.
                        Node.Text &= CStr(o2.Data)
                    Case ReNameType.FileDate
                        Node.Text &= Ddic.ElementAt(m).Key.ToString(CStr(o2.Data))
                    Case ReNameType.FileEndDate
                        Node.Text &= Ddic.ElementAt(m + LevelDate(n) - 1).Key.ToString(CStr(o2.Data))
                End Select
            Next
            m += LevelDate(n)
            n += 1
        Next
        If Not ShowOnOwner(Owner, Function() New FormClassifyInf(RootNode)) = DialogResult.Cancel Then
            If FileNames.Count > 0 Then
                Call DoClassifyEX(RootNode, GetP(FileNames(0), "\"), IsFile, IsMove)
            End If
        End If
100:
        Owner.BeginInvoke(CompleteCallBack, Owner)
    End Sub
    ''' <summary>
    ''' Same grouping as Classify_Single_2, keyed on size: FileInfo.Length for files and
    ''' MathFolderLength for folders. Keys and gaps are Decimal, and gaps are measured in the same
    ''' units as the keys.
    ''' </summary>
    Private Sub Classify_Single_3(ByRef Owner As FormMain,
                                  ByVal FileNames() As String,
                                  ReNameData1() As ChooseData,
                                  ReNameData2() As ChooseData,
                                  SensiLevel As Integer,
                                  IsFile As Boolean,
                                  IsMove As Boolean,
                                  ByVal CompleteCallBack As ClassifyRTAction)
        Dim Average As Decimal
        Dim Ddic As New SortedDictionary(Of Decimal, List(Of String))
        Dim TimeDif() As Decimal
        Dim ValueLevel As New List(Of Integer)
        Dim RootNode As New TreeNode
        Dim m, n As Integer
        Dim PreTime As Decimal
        Dim dTime As Decimal
        Try
            If IsFile Then
                For Each h As String In FileNames
                    Dim Info As New FileInfo(h)
                    dTime = Info.Length
                    If Ddic.ContainsKey(dTime) Then
                        Ddic(dTime).Add(h)
                    Else
                        Ddic.Add(dTime, New List(Of String))
                        Ddic(dTime).Add(h)
                    End If
                Next
            Else
                For Each h As String In FileNames
                    dTime = MathFolderLength(h)
                    If Ddic.ContainsKey(dTime) Then
                        Ddic(dTime).Add(h)
                    Else
                        Ddic.Add(dTime, New List(Of String))
                        Ddic(dTime).Add(h)
                    End If
                Next
            End If
        Catch Ex As Exception
            MsgBox("在获取大小信息时遇到错误：" & vbCrLf & Ex.Message & vbCrLf & "操作即将终止！", , "错误")
            GoTo 100

        End Try
        If Ddic.Count = 0 Then GoTo 100
        ReDim TimeDif(Ddic.Count - 2)
        m = -1
        For Each de In Ddic
            If m > -1 Then
                TimeDif(m) = de.Key - PreTime
            End If
            m += 1
            PreTime = de.Key
        Next
        ' Int drops the fraction: gaps of 100 and 251 average 175.5, giving 175.
        If TimeDif.Count > 0 Then Average = CDec(Int(TimeDif.Average))
        '以下为无递归的平均数查找，递归有抛出异常危险
        For i = 0 To TimeDif.Count - 1
            If TimeDif(i) \ Average > SensiLevel Then
                ValueLevel.Add(i)
            End If
        Next
        m = 0
        n = 0


        Dim LevelDate(ValueLevel.Count) As Integer
        RootNode.Nodes.Add("")
        ValueLevel.Add(Ddic.Count - 1)
        Ini_ReName_Classify(ReNameData2)
        For Each d In Ddic
            If m <= ValueLevel(n) Then
                For Each d2 In d.Value
                    RootNode.Nodes(n).Nodes.Add(ReName_Classify(ReNameData2, GetM(d2, "\"))).Tag = d2
                Next
            Else
                RootNode.Nodes.Add("")
                n += 1
                For Each d2 In d.Value
                    RootNode.Nodes(n).Nodes.Add(ReName_Classify(ReNameData2, GetM(d2, "\"))).Tag = d2
                Next
            End If
            LevelDate(n) += 1
            m += 1
        Next
        m = 0
        n = 0
        For Each Node As TreeNode In RootNode.Nodes
            For Each o2 As ChooseData In ReNameData1
                Select Case o2.Index
                    Case ReNameType.Intact_Str
                        Node.Text &= CStr(o2.Data)
                    Case ReNameType.FileSize
                        ' Folder title parts use the smallest size in the group here and the
                        ' largest on FileEndSize, each converted to Long for TransformLength.
                        Node.Text &= TransformLength(CLng(Ddic.ElementAt(m).Key))
                    Case ReNameType.FileEndSize
                        Node.Text &= TransformLength(CLng(Ddic.ElementAt(m + LevelDate(n) - 1).Key))
                End Select
            Next
            m += LevelDate(n)
            n += 1
        Next
        If Not ShowOnOwner(Owner, Function() New FormClassifyInf(RootNode)) = DialogResult.Cancel Then
            If FileNames.Count > 0 Then
                Call DoClassifyEX(RootNode, GetP(FileNames(0), "\"), IsFile, IsMove)
            End If
        End If
100:
        Owner.BeginInvoke(CompleteCallBack, Owner)
    End Sub
    ''' <summary>
    ''' Same grouping as Classify_Single_2, keyed on the character count of the GetM result. Nothing
    ''' here reads the file system, so there is no Try.
    ''' </summary>
    Private Sub Classify_Single_4(ByRef Owner As FormMain,
                                  ByVal FileNames() As String,
                                  ReNameData1() As ChooseData,
                                  ReNameData2() As ChooseData,
                                  SensiLevel As Integer,
                                  IsFile As Boolean,
                                  IsMove As Boolean,
                                  ByVal CompleteCallBack As ClassifyRTAction)
        Dim Average As Integer
        Dim Ddic As New SortedDictionary(Of Integer, List(Of String))
        Dim TimeDif() As Integer
        Dim ValueLevel As New List(Of Integer)
        Dim RootNode As New TreeNode
        Dim m, n As Integer
        Dim PreTime As Integer
        Dim dTime As Integer
        For Each h As String In FileNames
            dTime = GetM(h, "\").Count
            If Ddic.ContainsKey(dTime) Then
                Ddic(dTime).Add(h)
            Else
                Ddic.Add(dTime, New List(Of String))
                Ddic(dTime).Add(h)
            End If
        Next
        If Ddic.Count = 0 Then GoTo 100
        ReDim TimeDif(Ddic.Count - 2)
        m = -1
        For Each de In Ddic
            If m > -1 Then
                TimeDif(m) = de.Key - PreTime
            End If
            m += 1
            PreTime = de.Key
        Next
        If TimeDif.Count > 0 Then Average = CInt(Int(TimeDif.Average))
        '以下为无递归的平均数查找，递归有抛出异常危险
        For i = 0 To TimeDif.Count - 1
            ' Example: lengths 3, 4, 5 and 12 give gaps 1, 1 and 7, so the average is Int(3) = 3
            ' and the quotients are 0, 0 and 2. With level 1, the break falls after length 5,
            ' which gives groups {3, 4, 5} and {12}.
            If TimeDif(i) \ Average > SensiLevel Then
                ValueLevel.Add(i)
            End If
        Next
        m = 0
        n = 0
        Dim LevelDate(ValueLevel.Count) As Integer
        RootNode.Nodes.Add("")
        ValueLevel.Add(Ddic.Count - 1)
        Ini_ReName_Classify(ReNameData2)
        For Each d In Ddic
            If m <= ValueLevel(n) Then
                For Each d2 In d.Value
                    RootNode.Nodes(n).Nodes.Add(ReName_Classify(ReNameData2, GetM(d2, "\"))).Tag = d2
                Next
            Else
                RootNode.Nodes.Add("")
                n += 1
                For Each d2 In d.Value
                    RootNode.Nodes(n).Nodes.Add(ReName_Classify(ReNameData2, GetM(d2, "\"))).Tag = d2
                Next
            End If
            LevelDate(n) += 1
            m += 1
        Next
        m = 0
        n = 0
        For Each Node As TreeNode In RootNode.Nodes
            For Each o2 As ChooseData In ReNameData1
                Select Case o2.Index
                    Case ReNameType.Intact_Str
                        Node.Text &= CStr(o2.Data)
                    Case ReNameType.Extract_All
                        ' Extract_All (0) adds the group's shortest length and Extract_No (1) its
                        ' longest.
                        Node.Text &= Ddic.ElementAt(m).Key.ToString
                    Case ReNameType.Extract_No
                        Node.Text &= Ddic.ElementAt(m + LevelDate(n) - 1).Key.ToString
                End Select
            Next
            m += LevelDate(n)
            n += 1
        Next
        If Not ShowOnOwner(Owner, Function() New FormClassifyInf(RootNode)) = DialogResult.Cancel Then
            If FileNames.Count > 0 Then
                Call DoClassifyEX(RootNode, GetP(FileNames(0), "\"), IsFile, IsMove)
            End If
        End If
100:
        Owner.BeginInvoke(CompleteCallBack, Owner)
    End Sub


    ''' <summary>
    ''' Splits the GetM result at ClassifyStr and nests one node per piece except the last, which
    ''' becomes a leaf holding the source path. With "a-b-c" and "-", this gives a, then b, then
    ''' leaf c.
    ''' </summary>
    Private Sub Classify_Multi_0(ByRef Owner As FormMain,
                                 ByVal FileNames() As String,
                                 ByVal ClassifyStr As String,
                                 ReNameData() As ChooseData,
                                 IsFile As Boolean,
                                 IsMove As Boolean,
                                 ByVal CompleteCallBack As ClassifyRTAction)
        Dim FoldName, n As String
        Dim m() As String
        Dim p As Integer
        Dim RootNode As New TreeNode
        Ini_ReName_Classify(ReNameData)
        Dim Node As TreeNode
        For Each Selected In FileNames
            FoldName = GetM(Selected, "\")
            m = Split(FoldName, ClassifyStr)
            Node = RootNode
            p = 0
            For Each n In m
                If p = m.Count - 1 Then
                    Node.Nodes.Add(n).Tag = Selected
                Else
                    If Node.Nodes.ContainsKey(n) Then
                        Node = Node.Nodes(n)
                    Else
                        Node = Node.Nodes.Add(n)
                    End If
                End If
                p += 1
            Next
        Next
        Owner.BeginInvoke(CompleteCallBack, Owner)
    End Sub

    ''' <summary>
    ''' Makes and shows a dialog on the thread of Owner, where Mono's X11 driver has to run it (a
    ''' tree made on a worker waits there for ever), and hands its result back to the worker.
    ''' </summary>
    Friend Function ShowOnOwner(ByVal Owner As FormMain, ByVal MakeDialog As Func(Of FormDialog)) As DialogResult
        ' Owner.Invoke blocks the calling worker until ShowDialog returns on the owner's thread,
        ' so the worker resumes only after the dialog has closed.
        Return CType(Owner.Invoke(New Func(Of DialogResult)(Function() MakeDialog().ShowDialog)), DialogResult)
    End Function

    ''' <summary>
    ''' Shared by the recursive DoClassifyEX calls of one run. After the error dialog returns OK,
    ''' later errors are skipped without asking. Only a top-level call (Contin False) resets it.
    ''' </summary>
    Dim OKAll As Boolean
    ''' <summary>
    ''' Walks the confirmed tree depth-first. A node without Tag is a folder: it is created under
    ''' Root if absent and recursed into with Contin True. A node with a Tag is moved or copied from
    ''' that path to Root\Text. Returns False as soon as the user cancels, which unwinds every
    ''' level; otherwise returns True.
    ''' </summary>
    Friend Function DoClassifyEX(ByRef Node As TreeNode, ByVal Root As String, ByVal IsFile As Boolean, ByVal IsMove As Boolean, _
                                  Optional ByVal Contin As Boolean = False) As Boolean
        Dim rpath As String
        If Contin = False Then OKAll = False
        ' The separator is added here, so each level's rpath is the parent path plus the node
        ' text.
        Root &= "\"
        For Each oNode As TreeNode In Node.Nodes
            rpath = Root & oNode.Text
            If oNode.Tag Is Nothing Then
                If Not System.IO.Directory.Exists(rpath) Then
                    System.IO.Directory.CreateDirectory(rpath)
                End If
                ' A False from a child is returned at once, so no later sibling is handled.
                If DoClassifyEX(oNode, rpath, IsFile, IsMove, True) = True Then


                Else
                    Return False
                End If
            Else
                Try
                    If IsFile Then
                        If IsMove Then
                            ' The two-argument File.Move and File.Copy throw when the destination
                            ' exists. Such a clash lands in the Catch like any other I/O error.
                            File.Move(CStr(oNode.Tag), rpath)
                        Else
                            File.Copy(CStr(oNode.Tag), rpath)
                        End If
                    Else
                        If IsMove Then
                            Directory.Move(CStr(oNode.Tag), rpath)
                        Else
                            CopyDirectory(CStr(oNode.Tag), rpath)
                        End If
                    End If
                Catch ex0 As Exception
                    If Not OKAll Then
                        Dim resuform As FormIOError
                        resuform = New FormIOError("复制文件时错误：" & vbCrLf & ex0.Message & vbCrLf & "是否继续")
                        ' Yes goes on with the next node, OK also sets OKAll, and Cancel stops the
                        ' whole run. Any other result goes on like Yes.
                        Select Case resuform.ShowDialog
                            Case DialogResult.Yes
                            Case DialogResult.OK
                                OKAll = True
                            Case DialogResult.Cancel
                                Return False
                        End Select
                    End If
                End Try
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Replaces the Data of each Extract_Str part, a ChooseData array, with a StrExtract built from
    ''' it. It has to run before ReName_Classify, which casts that Data to StrExtract. Each worker
    ''' calls it once per rename array.
    ''' </summary>
    Private Sub Ini_ReName_Classify(ByRef ReNameData() As ChooseData)
        Dim m As Integer
        For m = 0 To ReNameData.Count - 1
            Select Case ReNameData(m).Index
                Case ReNameType.Extract_Str
                    ReNameData(m).Data = New StrExtract(CType(ReNameData(m).Data, ChooseData()))
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Joins the parts in order: typed text, MName itself, or what the prepared StrExtract takes
    ''' from MName. Parts [text "old_", FileName] with MName "a.txt" give "old_a.txt". Other indices
    ''' add nothing, and an empty list gives "".
    ''' </summary>
    Friend Function ReName_Classify(ByRef ReNameData() As ChooseData, ByRef MName As String) As String
        Dim ReNameString As String
        Dim m As Integer
        ReNameString = ""
        For m = 0 To ReNameData.Count - 1
            Select Case ReNameData(m).Index
                Case ReNameType.Intact_Str
                    ReNameString &= CStr(ReNameData(m).Data)
                Case ReNameType.FileName
                    ReNameString &= MName
                Case ReNameType.Extract_Str
                    ReNameString &= CType(ReNameData(m).Data, StrExtract).DoExtractStr(MName)
            End Select
        Next m
        Return ReNameString
    End Function

    ''' <summary>
    ''' Counts whole seconds and drops milliseconds: 1 day, 2 h, 3 min and 4.9 s give 86400 + 7200 +
    ''' 180 + 4 = 93784. The sum is Integer, so spans of about 24,855 days or more exceed its range.
    ''' </summary>
    Private Function DateToSec(ByRef SpanInf As TimeSpan) As Integer
        Return CInt(SpanInf.Days * 86400 + SpanInf.Hours * 3600 + SpanInf.Minutes * 60 + SpanInf.Seconds)
    End Function
#End Region
#End Region
End Module
