Imports System.IO
''' <summary>
''' 逻辑提取: takes entries from levels of the selected folders, keeps those that pass the filter,
''' names them by the rename line and moves or copies them into one target folder.
''' </summary>
Module ModuleExtract
    Friend ExtractRangeStr() As String = {"全部文件", "第N层文件", "第N层文件夹", "第N层全部", "第N到M层文件"}
    Friend Extract_ReName_Str() As String = {"原文件名"}

    Private Delegate Sub ExtractWork(ByRef Owner As FormMain,
                                     ByVal Folders() As String,
                                     ByVal Range As Integer,
                                     ByVal Level As Object,
                                     ByVal PartIndex As Integer,
                                     ByVal PartData As Object,
                                     ByVal Rule As ChooseData,
                                     ByVal ReNameData() As ChooseData,
                                     ByVal Target As String,
                                     ByVal IsMove As Boolean,
                                     ByVal CompleteCallBack As ClassifyRTAction)

    Friend Sub InitialExtract(ByRef Owner As FormMain)
        With Owner
            For Each Str As String In ExtractRangeStr
                .ComboExtractRange.Items.Add(Str)
            Next
            For Each Str As String In ChooseTypeStr
                .ComboExtractChoose2.Items.Add(Str)
            Next
            .ComboListExtract.Lines.IntervalValue = 6
            With .ComboListExtract.Lines.Add
                For Each Str As String In Extract_ReName_Str
                    .DefaultComboItems.Add(Str)
                Next
                .DefaultForbiddenString = ForbiddenString
                .DefaultToolTipText = RenameFileToolTip
                .AddCombo(0)
            End With
            .ComboExtractRange.SelectedIndex = 0
            .ComboExtractChoose2.SelectedIndex = 0
            .ComboExtractAction.SelectedIndex = 0
            .LimitComboExtractTo.SelectedIndex = 0
        End With
    End Sub

    Friend Sub RefreshExtract(ByRef Owner As FormMain)
        Owner.ComboExtractRange.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Reads every setting on the UI thread, then walks, filters and moves on a thread-pool thread.
    ''' </summary>
    Friend Sub ExtractExtract(ByRef Owner As FormMain)
        With Owner
            Dim Folders As New List(Of String)
            For Each Item As ListViewItem In If(.Check.Checked, CType(.ListFiles.CheckedItems, IList), .ListFiles.SelectedItems)
                Folders.Add(CStr(Item.Tag))
            Next
            ' The level range: From, To. Range 0 runs through every level.
            Dim Level() As Integer = {1, Integer.MaxValue}
            Select Case .ComboExtractRange.SelectedIndex
                Case 1, 2, 3
                    Level = New Integer() {.ComboExtractRange.Tag.Data, .ComboExtractRange.Tag.Data}
                Case 4
                    Level = New Integer() {.ComboExtractRange.Tag.Data(0), .ComboExtractRange.Tag.Data(1)}
            End Select
            ' The part of the name that is tested; the last entry of either list is 字符（范围）.
            Dim PartIndex As Integer = .ComboExtractChoose1.SelectedIndex
            If PartIndex = .ComboExtractChoose1.Items.Count - 1 Then PartIndex = -1
            Dim PartData As Object = Nothing
            If PartIndex = -1 Then PartData = .ComboExtractChoose1.Tag.Data
            Dim Rule As New ChooseData With {.Index = Owner.ComboExtractChoose2.SelectedIndex}
            If Rule.Index > 0 Then Rule.Data = .ComboExtractChoose2.Tag.Data
            Dim ReNameData(.ComboListExtract.Lines(0).ComboCount - 1) As ChooseData
            For i As Integer = 0 To ReNameData.Count - 1
                ReNameData(i) = New ChooseData With {.Index = Owner.ComboListExtract.Lines(0)(i).SelectedIndex, .Data = Owner.ComboListExtract.Lines(0)(i).Text}
            Next
            Dim Target As String = If(.LimitComboExtractTo.SelectedIndex = 0, CStr(.TextPath.Tag), .LimitComboExtractTo.Text)

            SetFormState(Owner, False)
            .ListFolder.ListViewItemSorter = Nothing
            .ListFiles.ListViewItemSorter = Nothing
            Dim Work As New ExtractWork(AddressOf Extract_Work)
            Work.BeginInvoke(Owner, Folders.ToArray, .ComboExtractRange.SelectedIndex, Level, PartIndex, PartData, Rule, ReNameData, Target,
                             .ComboExtractAction.SelectedIndex = 0, New ClassifyRTAction(AddressOf CompleteClassifyAction), Nothing, Nothing)
        End With
    End Sub

    Private Sub Extract_Work(ByRef Owner As FormMain,
                             ByVal Folders() As String,
                             ByVal Range As Integer,
                             ByVal Level As Object,
                             ByVal PartIndex As Integer,
                             ByVal PartData As Object,
                             ByVal Rule As ChooseData,
                             ByVal ReNameData() As ChooseData,
                             ByVal Target As String,
                             ByVal IsMove As Boolean,
                             ByVal CompleteCallBack As ClassifyRTAction)
        ' Files go under FileNode and folders under FoldNode, each child named by the rename line
        ' with its source path in Tag, as DoClassifyEX expects.
        Dim FileNode As New TreeNode
        Dim FoldNode As New TreeNode
        Try
            Dim Found As New List(Of String)
            For Each Folder As String In Folders
                If Directory.Exists(Folder) Then
                    WalkFloor(Folder, 1, Level(0), Level(1), Range <> 2, Range = 2 OrElse Range = 3, Found)
                End If
            Next
            Dim Extract As StrExtract = Nothing
            If PartIndex = -1 Then Extract = New StrExtract(PartData)
            For Each Entry As String In Found
                Dim Name As String = GetM(Entry, "\")
                Dim IsFile As Boolean = File.Exists(Entry)
                Dim Part As String = Name
                Select Case PartIndex
                    Case -1
                        Part = Extract.DoExtractStr(Name)
                    Case 1
                        Part = GetP(Name, ".")
                    Case 2
                        Part = GetM(Name, ".")
                End Select
                If ChooseClassify(Rule, Entry, Part, IsFile) Then
                    Dim Parent As TreeNode = If(IsFile, FileNode, FoldNode)
                    Parent.Nodes.Add(ReName_Classify(ReNameData, Name)).Tag = Entry
                End If
            Next
        Catch ex As Exception
            MsgBox("在获取文件信息时遇到错误：" & vbCrLf & ex.Message & vbCrLf & "操作即将终止！", , "错误")
            Owner.BeginInvoke(CompleteCallBack, Owner)
            Exit Sub
        End Try
        ' A stop asked for while the files are handled also skips the folders.
        If DoClassifyEX(FileNode, Target, True, IsMove) Then
            DoClassifyEX(FoldNode, Target, False, IsMove)
        End If
        Owner.BeginInvoke(CompleteCallBack, Owner)
    End Sub

    ''' <summary>
    ''' Adds the entries of Folder, which is at level Floor (1 for a selected folder's own entries),
    ''' when Floor lies in From to To, then goes down while Floor is below To.
    ''' </summary>
    Private Sub WalkFloor(ByVal Folder As String, ByVal Floor As Integer, ByVal FromFloor As Integer, ByVal ToFloor As Integer,
                          ByVal WantFiles As Boolean, ByVal WantFolders As Boolean, ByVal Found As List(Of String))
        If Floor >= FromFloor Then
            If WantFiles Then Found.AddRange(Directory.GetFiles(Folder))
            If WantFolders Then Found.AddRange(Directory.GetDirectories(Folder))
        End If
        If Floor < ToFloor Then
            For Each SubFolder As String In Directory.GetDirectories(Folder)
                WalkFloor(SubFolder, Floor + 1, FromFloor, ToFloor, WantFiles, WantFolders, Found)
            Next
        End If
    End Sub
End Module
