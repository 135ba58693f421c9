' Drives a folder browser window: ListFolder lists the subfolders of the chosen folder, and
' ListFiles lists either its files or its subfolders, as RadioFile selects. The window also holds
' tabs whose combo rows set up operations that the tab's link starts. Two BackgroundWorkers read
' the folder contents off the UI thread and pass a growing ArrayList to their ProgressChanged
' handlers. Those handlers append only the entries not yet shown and record each ListViewItem in
' FoldList or FileList, keyed by full path. When a load completes and still matches TextPath.Tag,
' the FileSystemWatcher is aimed at that folder, and its events use the same two dictionaries to
' add, rename or remove single items. Combo handlers open a small editor form for the chosen
' option and use IsGettingInformation to block re-entry.
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.IO

Public Class FormMain
    ''' <summary>
    ''' Maps each full folder path to its item in ListFolder. BackFolder_DoWork replaces it with a
    ''' new dictionary on every load. Lookups by the watcher handlers need the key to exist, and Add
    ''' throws if the same path is added twice.
    ''' </summary>
    Dim FoldList As Dictionary(Of String, ListViewItem) '(目录项, listview文件)
    ''' <summary>
    ''' Maps each full path shown in ListFiles to its item, whether the list currently shows files
    ''' or folders. BackFile_DoWork rebuilds it on each load, and it is filled by
    ''' BackFile_ProgressChanged and AddFileItem.
    ''' </summary>
    Dim FileList As Dictionary(Of String, ListViewItem) '(文件项, listview文件)

    '用户选择列，升序排序
    Friend LSorter0 As New ListViewSubItemComparerText
    ''' <summary>
    ''' Used only for column 1 in file mode. ListFiles_ColumnClick flips its _Order on each click,
    ''' while LSorter0 is the sorter put back after every load.
    ''' </summary>
    Friend LSorter1 As New ListViewSubItemComparerFileLength

#Region "常量"
    ''' <summary>
    ''' Re-entry guard shared by the combo-list handlers. Setting a combo's selection or opening an
    ''' editor on it can raise further combo events, and while this is True those nested events
    ''' return at once.
    ''' </summary>
    Dim IsGettingInformation As Boolean
#End Region
#Region "主窗口控件和事件"
    '初始化
    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Both start-up routines receive this form so they can reach its controls; initialisation
        ' runs before the first refresh.
        InitialMain(Me)
        RefreshMain(Me)
        LinkAbout.Text = Application.ProductName & "  V" & Application.ProductVersion & "   " & My.Application.Info.Copyright
    End Sub

    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' PictureWait serves as the busy flag here, because each completion handler hides it only
        ' once neither worker is busy. Answering No cancels the close and keeps the form open.
        If PictureWait.Visible Then
            If MsgBox("当前有任务正在执行，强制退出可能导致无法预料的后果，确认退出吗？", MsgBoxStyle.YesNo, "消息") = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub
#Region "文件变更"
    ''' <summary>
    ''' Updates the size column of a listed file when the watcher reports a change. Changes to
    ''' folders are passed over, because File.Exists is False for a directory.
    ''' </summary>
    Private Sub WatcherFile_Changed(ByVal sender As Object, ByVal e As FileSystemEventArgs) Handles Watcher.Changed
        ' A size change is shown only in file mode, because folder mode has no size column. The
        ' lookup uses the full path, which is the key every item is stored under; a path a reload
        ' has not listed (yet) is passed over.
        If File.Exists(e.FullPath) Then
            If RadioFile.Checked AndAlso FileList.ContainsKey(e.FullPath) Then
                ' The length is read from disk when the event arrives, so the size shown is the
                ' size after the write. It goes through TransformLength, as in the initial load.
                FileList(e.FullPath).SubItems(1).Text = TransformLength(New System.IO.FileInfo(e.FullPath).Length)
            End If
        End If
    End Sub

    ''' <summary>
    ''' File.Exists tells a new file from a new folder. A new file is shown only in file mode. A new
    ''' folder always goes into ListFolder and, in folder mode, into ListFiles as well.
    ''' </summary>
    Private Sub WatcherFile_Created(ByVal sender As Object, ByVal e As FileSystemEventArgs) Handles Watcher.Created
        If File.Exists(e.FullPath) Then
            If RadioFile.Checked Then
                ' True adds the file icon and the size subitem.
                AddFileItem(e.FullPath, True)
            End If
        Else
            AddFoldItem(e.FullPath)
            If Not RadioFile.Checked Then
                AddFileItem(e.FullPath, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A deleted path no longer exists, so its kind cannot be tested. Both maps are checked by key
    ''' instead, and a deleted folder leaves both lists in one event.
    ''' </summary>
    Private Sub WatcherFile_Deleted(ByVal sender As Object, ByVal e As FileSystemEventArgs) Handles Watcher.Deleted
        If FoldList.ContainsKey(e.FullPath) Then
            DeleteFoldItem(e.FullPath)
        End If
        If FileList.ContainsKey(e.FullPath) Then
            DeleteFileItem(e.FullPath)
        End If
    End Sub

    ''' <summary>
    ''' The new path is tested because the old one is gone. Each rename is applied only where the
    ''' old path is a key, since the rename helpers index the dictionaries directly and would throw
    ''' on an unknown path.
    ''' </summary>
    Private Sub WatcherFile_Renamed(ByVal sender As Object, ByVal e As RenamedEventArgs) Handles Watcher.Renamed
        If File.Exists(e.FullPath) Then
            If RadioFile.Checked AndAlso FileList.ContainsKey(e.OldFullPath) Then
                ReNameFileItem(e.OldFullPath, e.FullPath)
            End If
        Else
            ' ListFolder always lists folders, so a folder rename is mirrored there whatever
            ' RadioFile says.
            If FoldList.ContainsKey(e.OldFullPath) Then ReNameFoldItem(e.OldFullPath, e.FullPath)
            If Not RadioFile.Checked AndAlso FileList.ContainsKey(e.OldFullPath) Then
                ReNameFileItem(e.OldFullPath, e.FullPath)
            End If
        End If
    End Sub
#End Region
#Region "文件筛选"
    '获取文件夹信息
    Private Sub BackFolder_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackFolder.DoWork
        ' A new map is made before enumeration, so entries of the previous folder are never looked
        ' up during this load.
        FoldList = New Dictionary(Of String, ListViewItem)

        Dim Root As String = e.Argument
        ' The root is returned as the result so the completion handler can compare it with
        ' TextPath.Tag and tell whether another folder was asked for during the run.
        e.Result = Root
        Dim Folds As ArrayList
        Dim Count As Integer = 0
        Try
            ' Every report passes this same growing list rather than a batch, so ProgressChanged
            ' must skip the entries it has already shown. The synchronized wrapper is what the UI
            ' thread reads while this loop keeps adding.
            Folds = ArrayList.Synchronized(New ArrayList(Directory.GetDirectories(Root).Count))
            For Each fold As String In Directory.GetDirectories(Root)
                Folds.Add(fold)
                Count += 1
                ' A report is sent after every 100 folders. For example, 250 folders give reports
                ' at 100 and 200, and the remaining 50 go out in the report after the loop.
                If Count = 100 Then
                    BackFolder.ReportProgress(0, Folds)
                    Count = 0
                End If
            Next
        Catch ex As Exception
            ' On any error the message is shown and the method returns before the final report, so
            ' folders found since the last report of 100 stay unlisted. e.Result already holds the
            ' root, so completion still compares it normally.
            MsgBox("获取文件信息时发生错误：" & vbCrLf & ex.Message & vbCrLf & "即将终止操作！")
            Exit Sub
        End Try
        ' Count is the number added since the last report. Zero means the last report already
        ' carried everything, which includes an empty folder, where no report is sent at all.
        If Count > 0 Then
            BackFolder.ReportProgress(0, Folds)
        End If
    End Sub

    Private Sub BackFolder_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackFolder.ProgressChanged
        Dim ArrData As ArrayList = e.UserState
        ' Because UserState is the whole cumulative list, the number of items already in
        ' ListFolder marks where the new entries begin. With 100 shown and the list now holding
        ' 200, indexes 100 to 199 are added. This needs ListFolder to hold only items from this
        ' list.
        Dim nCount As Integer = ListFolder.Items.Count
        For i As Integer = nCount To ArrData.Count - 1
            AddFoldItem(ArrData(i))
        Next
    End Sub

    Private Sub BackFolder_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackFolder.RunWorkerCompleted
        ' A load asked for while this one ran, of another folder, starts now on a cleared list.
        If e.Result <> TextPath.Tag Then
            ListFolder.Items.Clear()
            ' The restart happens here because the worker no longer counts as busy once its
            ' completion is raised, so RunWorkerAsync is accepted again.
            BackFolder.RunWorkerAsync(TextPath.Tag)
            Exit Sub
        End If
        ListFolder.Refresh()
        ' The wait picture stays while the file list is still loading.
        PictureWait.Visible = BackFile.IsBusy
        ' Assigning ListViewItemSorter sorts the list at once. Doing it after the last batch
        ' avoids re-sorting as each batch is appended.
        ListFolder.ListViewItemSorter = LSorter0
        ' The watcher is pointed at the folder and enabled only once both maps are filled, so its
        ' events can find their items. The watcher does not include subdirectories, so only direct
        ' children are followed. The folder is the one accepted, not text still being typed.
        Watcher.Path = TextPath.Tag
        Watcher.EnableRaisingEvents = True
    End Sub

    ''' <summary>
    ''' Works like BackFolder_DoWork, but it fills FileList and gathers either files with their
    ''' formatted sizes or subfolders, as GetFileData.IsFile says. The whole argument is returned so
    ''' completion can check both the folder and the kind.
    ''' </summary>
    Private Sub BackFile_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackFile.DoWork
        FileList = New Dictionary(Of String, ListViewItem)

        Dim Root As String = DirectCast(e.Argument, GetFileData).Root
        e.Result = e.Argument
        Dim IsFile As Boolean = DirectCast(e.Argument, GetFileData).IsFile
        Dim Files As ArrayList = ArrayList.Synchronized(New ArrayList)
        Dim Count As Integer = 0
        Try
            If IsFile Then
                Files.Capacity = Directory.GetFiles(Root).Count
                For Each File As String In Directory.GetFiles(Root)
                    ' The size is read and formatted here on the worker thread, so ProgressChanged
                    ' only copies the text into the subitem.
                    Files.Add(New ShowFileData With {.Name = File, .Length = TransformLength(New System.IO.FileInfo(File).Length)})

                    Count += 1
                    ' Reports come every 10 entries rather than every 100, so the file list fills
                    ' in smaller steps. Any remainder below 10 goes out after the loop.
                    If Count = 10 Then
                        BackFile.ReportProgress(0, Files)
                        Count = 0
                    End If
                Next
            Else
                Files.Capacity = Directory.GetDirectories(Root).Count
                For Each Fold As String In Directory.GetDirectories(Root)
                    ' Folders carry no Length, and ProgressChanged adds no size subitem in folder
                    ' mode.
                    Files.Add(New ShowFileData With {.Name = Fold})

                    Count += 1
                    If Count = 10 Then
                        BackFile.ReportProgress(0, Files)
                        Count = 0
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox("获取文件信息时发生错误：" & vbCrLf & ex.Message & vbCrLf & "即将终止操作！")
            Exit Sub
        End Try
        If Count > 0 Then
            BackFile.ReportProgress(0, Files)
        End If
    End Sub

    Private Sub BackFile_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackFile.ProgressChanged
        Dim ArrData As ArrayList = e.UserState
        ' Uses the same cumulative-list scheme as BackFolder_ProgressChanged, counted against
        ' ListFiles.
        Dim nCount As Integer = ListFiles.Items.Count
        Dim Item As ListViewItem

        For i As Integer = nCount To ArrData.Count - 1
            ' The elements come out of the ArrayList as Object, so Name and Length are read by
            ' late binding.
            Item = ListFiles.Items.Add(GetM(ArrData(i).Name, "\"))
            ' The branch follows RadioFile at the time of the report. If the kind changed during
            ' the load, BackFile_RunWorkerCompleted sees the mismatch and starts a new load.
            If RadioFile.Checked Then
                Item.ImageIndex = 0
                Item.SubItems.Add(ArrData(i).Length)
            Else
                Item.ImageIndex = 1
            End If
            Item.Tag = ArrData(i).Name
            ' Every loaded entry starts checked and selected, so the count label begins at n/n in
            ' either checkbox mode.
            Item.Checked = True
            Item.Selected = True
            ' Add throws on a path reported twice; the index range above keeps each entry of one
            ' load from being added again.
            FileList.Add(ArrData(i).Name, Item)
        Next
    End Sub

    Private Sub BackFile_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackFile.RunWorkerCompleted
        ' As for folders, a load asked for meanwhile, of another folder or kind, starts now.
        If e.Result.Root <> TextPath.Tag OrElse e.Result.IsFile <> RadioFile.Checked Then
            ReFreshList(Me, TextPath.Tag)
            Exit Sub
        End If
        ListFiles.Refresh()
        ' The wait picture is cleared only if the folder worker has finished too.
        PictureWait.Visible = BackFolder.IsBusy
        ListFiles.ListViewItemSorter = LSorter0
        ' Whichever worker finishes last leaves the watcher on the accepted folder, since both set
        ' the same path.
        Watcher.Path = TextPath.Tag
        Watcher.EnableRaisingEvents = True
    End Sub

    '硬盘下拉变化事件
    Private Sub ComboDrive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboDrive.SelectedIndexChanged
        ' A new drive reloads both lists from the drive text, and focus moves to the folder list.
        ReFreshFolders(Me, ComboDrive.Text)
        ReFreshList(Me, ComboDrive.Text)
        ListFolder.Focus()
    End Sub

    '刷新按钮
    Private Sub ButtonRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRefresh.Click
        RefreshShow()
    End Sub

    Private Sub ButtonRefresh_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonRefresh.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A right-click replaces the path text with GetP of it, then loads both lists from the
            ' result.
            TextPath.Text = GetP(TextPath.Text, "\")
            ReFreshList(Me, TextPath.Text)
            ReFreshFolders(Me, TextPath.Text)
        End If
    End Sub

    '检测路径文本编辑
    Private Sub TextPath_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextPath.KeyPress
        ' Enter accepts the typed path only if it names an existing directory. Otherwise the text
        ' reverts to TextPath.Tag, the last accepted folder.
        If e.KeyChar = ChrW(Keys.Enter) Then
            If Directory.Exists(TextPath.Text) Then
                ReFreshList(Me, TextPath.Text)
                ReFreshFolders(Me, TextPath.Text)
            Else
                TextPath.Text = TextPath.Tag
            End If
        End If
    End Sub

    '检测失去焦点的时候恢复名字
    Private Sub TextPath_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextPath.LostFocus
        ' Leaving the box without pressing Enter throws away typing that was never accepted.
        TextPath.Text = TextPath.Tag
    End Sub

    '目录双击事件
    Private Sub ListFolder_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListFolder.DoubleClick
        ' Only a single selected folder opens. Its Tag holds the full path stored by AddFoldItem.
        If ListFolder.SelectedItems.Count = 1 Then
            ReFreshList(Me, ListFolder.SelectedItems(0).Tag)
            ReFreshFolders(Me, ListFolder.SelectedItems(0).Tag)
        End If
    End Sub

    '定时器定时刷新
    Private Sub TimerShowCheckInf_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerShowCheckInf.Tick
        ' Counts checked items when checkboxes are on and selected items otherwise, out of all
        ' items, for example 3/12. The timer polls these counts instead of the label following
        ' each change.
        If Check.Checked Then
            LabelCheckInfo.Text = "已选择：" & ListFiles.CheckedItems.Count.ToString & "/" & ListFiles.Items.Count.ToString
        Else
            LabelCheckInfo.Text = "已选择：" & ListFiles.SelectedItems.Count.ToString & "/" & ListFiles.Items.Count.ToString
        End If
    End Sub

    '选择全部
    Private Sub LinkAll_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkAll.LinkClicked
        Dim LItem As ListViewItem
        ' Sets both Checked and Selected, so the choice holds whichever of the two the checkbox
        ' mode counts.
        For Each LItem In ListFiles.Items
            LItem.Checked = True
            LItem.Selected = True
        Next
    End Sub

    '选择反选
    Private Sub LinkInverse_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkInverse.LinkClicked
        Dim LItem As ListViewItem
        For Each LItem In ListFiles.Items
            ' Each flag is flipped on its own, so an item that was checked but not selected stays
            ' that way round, only inverted.
            LItem.Checked = Not (LItem.Checked)
            LItem.Selected = Not (LItem.Selected)
        Next
    End Sub

    '勾选checkbox的变化
    Private Sub Check_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Check.CheckedChanged
        ' Shows or hides the checkbox column; the count label follows on the next timer tick.
        ListFiles.CheckBoxes = Check.Checked
    End Sub

    '更换文件、文件夹选择
    Private Sub RadioFile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioFile.CheckedChanged
        ' Nothing happens while the form is not visible. After that, switching between files and
        ' folders refreshes the layout and reloads the file list from the path text.
        If Me.Visible Then
            RefreshMain(Me)
            ReFreshList(Me, TextPath.Text)
        End If
    End Sub

    '文件名改变的时候要检查一下
    Private Sub ListFiles_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles ListFiles.AfterLabelEdit
        ' Label is Nothing when editing ends without a new name, so there is nothing to rename.
        If e.Label Is Nothing Then
            Exit Sub
        End If

        '检查禁止符合
        Dim C As Char
        ' Any character of the new name that appears in ForbiddenString cancels the edit, so the
        ' item keeps its old text and nothing is moved.
        For I As Integer = 0 To e.Label.Length - 1
            C = e.Label(I)
            If ForbiddenString.IndexOf(C) > -1 Then
                e.CancelEdit = True
                Exit Sub
            End If
        Next

        Try
            If RadioFile.Checked Then
                ' The target path is the path text plus the new label. An existing target of the
                ' same kind cancels the edit instead of overwriting it. While the watcher is
                ' active, its Renamed event then re-keys the item and updates its Tag.
                If Not File.Exists(TextPath.Text & "\" & e.Label) Then
                    File.Move(ListFiles.Items.Item(e.Item).Tag, TextPath.Text & "\" & e.Label)
                Else
                    e.CancelEdit = True
                End If
            Else
                If Not Directory.Exists(TextPath.Text & "\" & e.Label) Then
                    Directory.Move(ListFiles.Items.Item(e.Item).Tag, TextPath.Text & "\" & e.Label)
                Else
                    e.CancelEdit = True
                End If
            End If
        Catch ex As Exception
            ' A move the disk refuses, such as onto a folder of that name or of a locked file,
            ' keeps the old name.
            MsgBox("改名时发生错误：" & vbCrLf & ex.Message, , "错误")
            e.CancelEdit = True
        End Try
    End Sub
#Region "复制粘贴"
    Private Sub ListFiles_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListFiles.MouseUp
        ' The context menu appears only when some item is selected, because both of its commands
        ' act on the selection.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If ListFiles.SelectedItems.Count > 0 Then
                MenuFilesC.Show(MousePosition)
            End If
        End If
    End Sub

    Private Sub 剪切TToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 剪切TToolStripMenuItem.Click
        ' Cut leaves Copy False, so the clipboard carries the other drop-effect value.
        Clip_CopyFiles(GetItems)
    End Sub

    Private Sub 复制CToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 复制CToolStripMenuItem.Click
        Clip_CopyFiles(GetItems, True)
    End Sub

    Private Function GetItems() As String()
        ' The array is sized from SelectedItems.Count. With nothing selected the upper bound is
        ' -1, which gives an empty array. Each entry is the full path kept in the item's Tag.
        Dim Files(ListFiles.SelectedItems.Count - 1) As String
        Dim I As Integer = 0

        For Each Lis As ListViewItem In ListFiles.SelectedItems
            Files(I) = Lis.Tag
            I += 1
        Next

        Return Files
    End Function
#End Region
    '点击列的时候排序
    Private Sub ListFiles_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListFiles.ColumnClick
        ' Column 0 sets LSorter0's column and toggles its order. Column 1 holds the size and can
        ' be sorted only in file mode, through LSorter1.
        Select Case e.Column
            Case 0
                LSorter0._Col = e.Column

                If LSorter0._Order = SortOrder.Ascending Then
                    LSorter0._Order = SortOrder.Descending
                Else
                    LSorter0._Order = SortOrder.Ascending
                End If
                ListFiles.ListViewItemSorter = LSorter0
            Case 1
                If RadioFile.Checked Then
                    If LSorter1._Order = SortOrder.Ascending Then
                        LSorter1._Order = SortOrder.Descending
                    Else
                        LSorter1._Order = SortOrder.Ascending
                    End If
                    ListFiles.ListViewItemSorter = LSorter1
                End If
        End Select

        ' Sort runs on every column click, even a click on column 1 in folder mode, where it
        ' reuses the sorter already in place.
        ListFiles.Sort()
    End Sub
#End Region
#End Region
#Region "tabpage0"
    ''' <summary>
    ''' Opens the editor form for the option picked in a first-tab combo. sender.Lin.Index picks the
    ''' row, and sender.Lin(sender.Ind) is the combo that changed, which each editor receives.
    ''' </summary>
    Private Sub ComboListCommon_Combo_IndexChanged(ByRef sender As ComboList.ComboPos, ByVal e As System.EventArgs) Handles ComboListCommon.Combo_IndexChanged
        ' Stops changes the editors make to the combo from re-raising this handler while a modal
        ' editor is open.
        If IsGettingInformation Then Exit Sub
        IsGettingInformation = True

        Select Case sender.Lin.Index
            Case 0
                ' In row 0, combo 1, choices 1 to 6 all use FormIncludeChoose, with titles
                ' alternating between the contains and does-not-contain wording. Choices 7 and 8
                ' open FormFormat without a modal wait, so the guard is already cleared while that
                ' form is open.
                If sender.Ind = 1 Then
                    Select Case sender.Lin(sender.Ind).SelectedIndex
                        Case 1
                            Dim ItFix As New FormIncludeChoose(sender.Lin(sender.Ind))
                            ItFix.Text = "选择含有的项目"
                            ItFix.ShowDialog(Me)
                        Case 2
                            Dim ItFix As New FormIncludeChoose(sender.Lin(sender.Ind))
                            ItFix.Text = "选择不含有的项目"
                            ItFix.ShowDialog(Me)
                        Case 3
                            Dim ItFix As New FormIncludeChoose(sender.Lin(sender.Ind))
                            ItFix.Text = "选择含有的项目"
                            ItFix.ShowDialog(Me)
                        Case 4
                            Dim ItFix As New FormIncludeChoose(sender.Lin(sender.Ind))
                            ItFix.Text = "选择不含有的项目"
                            ItFix.ShowDialog(Me)
                        Case 5
                            Dim ItFix As New FormIncludeChoose(sender.Lin(sender.Ind))
                            ItFix.Text = "选择含有的项目"
                            ItFix.ShowDialog(Me)
                        Case 6
                            Dim ItFix As New FormIncludeChoose(sender.Lin(sender.Ind))
                            ItFix.Text = "选择不含有的项目"
                            ItFix.ShowDialog(Me)
                        Case 7, 8
                            Dim ItFix As New FormFormat(sender.Lin(sender.Ind))
                            ItFix.Show(Me)
                        Case 9
                            Dim ItFix As New FormRegex(sender.Lin(sender.Ind))
                            ItFix.ShowDialog(Me)
                        Case 10
                            Dim ItFix As New FormScopeStrLength(sender.Lin(sender.Ind))
                            ItFix.ShowDialog(Me)
                        Case 11
                            Dim ItFix As New FormScopeFileLength(sender.Lin(sender.Ind))
                            ItFix.ShowDialog(Me)
                        Case 12
                            Dim ItFix As New FormScopeDate(sender.Lin(sender.Ind))
                            ItFix.ShowDialog(Me)
                    End Select
                End If
                ' The scope option of combo 0 sits at index 3 in file mode and at index 1 in
                ' folder mode, because the two option lists differ.
                If sender.Ind = 0 Then
                    If RadioFile.Checked Then
                        Select Case sender.Lin(sender.Ind).SelectedIndex
                            Case 3
                                Dim ItFix As New FormScopeStr(sender.Lin(sender.Ind))
                                ItFix.ShowDialog(Me)
                        End Select
                    Else
                        Select Case sender.Lin(sender.Ind).SelectedIndex
                            Case 1
                                Dim ItFix As New FormScopeStr(sender.Lin(sender.Ind))
                                ItFix.ShowDialog(Me)
                        End Select
                    End If
                End If
            Case 1
                ' In row 1 the same one-place shift between file and folder mode applies to the
                ' start-index and date-type editors.
                If RadioFile.Checked Then
                    Select Case sender.Lin(sender.Ind).SelectedIndex
                        Case 2
                            Dim ItFix As New FormStartIndex(sender.Lin(sender.Ind))
                            ItFix.ShowDialog(Me)
                        Case 3
                            Dim ItFix As New FormChooseDateType(sender.Lin(sender.Ind))
                            ItFix.ShowDialog(Me)
                    End Select
                Else
                    Select Case sender.Lin(sender.Ind).SelectedIndex
                        Case 1
                            Dim ItFix As New FormStartIndex(sender.Lin(sender.Ind))
                            ItFix.ShowDialog(Me)
                        Case 2
                            Dim ItFix As New FormChooseDateType(sender.Lin(sender.Ind))
                            ItFix.ShowDialog(Me)
                    End Select
                End If
        End Select

        IsGettingInformation = False
    End Sub

    Private Sub ComboListCommon_Combo_Removing(ByRef sender As ComboList.ComboPos, ByRef Cancel As Boolean) Handles ComboListCommon.Combo_Removing
        ' Refuses to remove the last combo of a row, so every row keeps at least one.
        If sender.Lin.ComboCount = 1 Then
            Cancel = True
        End If
    End Sub

    Private Sub LinkChooseCommon_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkChooseCommon.LinkClicked
        ChooseItemCommon(Me)
    End Sub

    Private Sub LinkChangeCommon_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkChangeCommon.LinkClicked
        ' Runs only when no combo in the list has empty text.
        If Not HaveNullCombo(ComboListCommon) Then
            TmpChangeCommon(Me)
        End If
    End Sub

#End Region
#Region "tabpage1"
    ''' <summary>
    ''' After a drop-down closes, the combo's text is set to the picked item, then dependent rows
    ''' are rebuilt or an editor is opened. The kind chosen in row 0, combo 1 is read from
    ''' Lines(0)(1) to interpret row 1 and row 2 choices.
    ''' </summary>
    Private Sub ComboListReplace_Combo_DropDownClosed(ByRef sender As ComboList.ComboPos, ByVal e As System.EventArgs) Handles ComboListReplace.Combo_DropDownClosed
        If IsGettingInformation Then Exit Sub
        IsGettingInformation = True

        ' SelectedIndex -1 means free text typed into the box, and that text is left as it is.
        If sender.Lin(sender.Ind).SelectedIndex > -1 Then
            If sender.Lin(sender.Ind).SelectedItem <> sender.Lin(sender.Ind).Text Then
                sender.Lin(sender.Ind).Text = sender.Lin(sender.Ind).SelectedItem
            End If
        End If

        Select Case sender.Lin.Index
            Case 0
                Select Case sender.Ind
                    Case 0
                        Select Case sender.Ind
                            Case 0
                                If RadioFile.Checked Then
                                    Select Case sender.Lin(sender.Ind).SelectedIndex
                                        Case 3
                                            Dim ItFix As New FormScopeStr(sender.Lin(sender.Ind))
                                            ItFix.ShowDialog(Me)
                                    End Select
                                Else
                                    Select Case sender.Lin(sender.Ind).SelectedIndex
                                        Case 1
                                            Dim ItFix As New FormScopeStr(sender.Lin(sender.Ind))
                                            ItFix.ShowDialog(Me)
                                    End Select
                                End If
                        End Select
                    Case 1
                        Select Case sender.Lin(sender.Ind).SelectedIndex
                            ' Typed text (-1) gets the same row setup that choice 7 applies once
                            ' its editor closes.
                            Case -1
                                SetComboLine1StrReplace(Me)
                            Case 0
                                SetComboLine1ChReplace(Me)
                            Case 1
                                SetComboLine1LetterReplace(Me)
                            Case 2
                                SetComboLine1NumReplace(Me)
                            Case 3
                                ' For choices 3, 4 and 7 the modal editor runs first and the row
                                ' setup second, so the setup sees the combo as the editor left it.
                                Dim ItFix As New FormScopeLetter(sender.Lin(sender.Ind))
                                ItFix.ShowDialog(Me)
                                SetComboLine1LetterReplace(Me)
                            Case 4
                                Dim ItFix As New FormScopeNum(sender.Lin(sender.Ind))
                                ItFix.ShowDialog(Me)
                                SetComboLine1NumReplace(Me)
                            Case 5
                                SetComboLine1FormatReplace(Me)
                            Case 6
                                SetComboLine1FormatReplace(Me)
                            Case 7
                                Dim ItFix As New FormScopeStr(sender.Lin(sender.Ind))
                                ItFix.ShowDialog(Me)
                                SetComboLine1StrReplace(Me)
                        End Select
                End Select
            Case 1
                ' Row 1's editors depend on the kind in row 0, combo 1. Kinds 0, 1 and 3 open
                ' none.
                Select Case ComboListReplace.Lines(0)(1).SelectedIndex
                    Case -1
                        If sender.Lin(sender.Ind).SelectedIndex = 1 Then
                            Dim ItFix As New FormComplement(sender.Lin(sender.Ind))
                            ItFix.ShowDialog(Me)
                        End If
                    Case 0, 1, 3
                    Case 2, 4
                        Select Case sender.Lin(sender.Ind).SelectedIndex
                            Case 1
                                Dim ItFix As New FormMath(sender.Lin(sender.Ind))
                                ItFix.ShowDialog(Me)
                            Case 2
                                Dim ItFix As New FormComplement(sender.Lin(sender.Ind))
                                ItFix.ShowDialog(Me)
                            Case 3
                        End Select
                    Case 5, 6
                        Select Case sender.Lin(sender.Ind).SelectedIndex
                            Case 3
                                Dim ItFix As New FormScopeLetter(sender.Lin(sender.Ind))
                                ItFix.ShowDialog(Me)
                            Case 4
                                Dim ItFix As New FormScopeNum(sender.Lin(sender.Ind))
                                ItFix.ShowDialog(Me)
                            Case 5
                                Dim ItFix As New FormStrLength(sender.Lin(sender.Ind))
                                ItFix.ShowDialog(Me)
                        End Select
                        ' For kinds 5 and 6, row 2 is rebuilt after any row-1 change, whether or
                        ' not an editor opened.
                        SetComboLine2FormatReplace(Me)
                    Case 7
                        If sender.Lin(sender.Ind).SelectedIndex = 1 Then
                            Dim ItFix As New FormComplement(sender.Lin(sender.Ind))
                            ItFix.ShowDialog(Me)
                        End If
                End Select
            Case 2
                Select Case ComboListReplace.Lines(0)(1).SelectedIndex
                    Case 5, 6
                        ' Row 2's editor depends on a row-1 combo. T.ComboIndex indexes that combo
                        ' and is checked for being non-negative before use, and T.SelectIndex is
                        ' the choice compared below.
                        Dim T As ReplaceL3Format = GetFormatTypeReplace(Me, sender.Ind)

                        If T.ComboIndex >= 0 Then
                            Select Case ComboListReplace.Lines(1)(T.ComboIndex).SelectedIndex
                                Case -1, 5, 6
                                    If T.SelectIndex = 1 Then
                                        Dim ItFix As New FormComplement(sender.Lin(sender.Ind))
                                        ItFix.ShowDialog(Me)
                                    End If
                                Case 2, 4
                                    Select Case T.SelectIndex
                                        Case 1
                                            Dim ItFix As New FormMath(sender.Lin(sender.Ind))
                                            ItFix.ShowDialog(Me)
                                        Case 2

                                            Dim ItFix As New FormComplement(sender.Lin(sender.Ind))
                                            ItFix.ShowDialog(Me)
                                    End Select
                            End Select
                        End If
                End Select
        End Select

        ' The list is redrawn once, after all changes are made.
        ComboListReplace.Refresh()
        IsGettingInformation = False
    End Sub

    Private Sub ComboListReplace_Combo_TextChanged(ByRef sender As ComboList.ComboPos, ByVal e As System.EventArgs) Handles ComboListReplace.Combo_TextChanged
        ' Typed text, with no list item selected, goes through the same handling as closing the
        ' drop-down, so dependent rows follow it as well. A pick from the list is handled when the
        ' drop-down closes.
        If sender.Lin(sender.Ind).SelectedIndex = -1 Then
            ComboListReplace_Combo_DropDownClosed(sender, e)
        End If
    End Sub


    ''' <summary>
    ''' Adding or removing a combo in row 1 rebuilds row 2 when the kind is 5 or 6. The early exits
    ''' skip lists with fewer than three rows or a row 0 without a second combo, where Lines(0)(1)
    ''' would not exist.
    ''' </summary>
    Private Sub ComboListReplace_Combo_Edit(ByRef sender As ComboList.ComboPos, ByVal e As System.EventArgs) Handles ComboListReplace.Combo_Add, ComboListReplace.Combo_Removed
        If ComboListReplace.Lines.Count < 3 Then Exit Sub
        If ComboListReplace.Lines(0).ComboCount < 2 Then Exit Sub

        With ComboListReplace.Lines(2)
            Select Case ComboListReplace.Lines(0)(1).SelectedIndex
                Case 5, 6
                    Select Case sender.Lin.Index
                        Case 1
                            SetComboLine2FormatReplace(Me)
                    End Select
            End Select
        End With
    End Sub

    Private Sub ComboListReplace_Combo_Removing(ByRef sender As ComboList.ComboPos, ByRef Cancel As Boolean) Handles ComboListReplace.Combo_Removing
        ' Only row 1's count is checked, whichever row the removal comes from, so no combo
        ' anywhere can be removed while row 1 holds a single one.
        With ComboListReplace.Lines(1)
            If .ComboCount = 1 Then
                Cancel = True
                Exit Sub
            End If
        End With
    End Sub

    Private Sub LinkReplaceReplace_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkReplaceReplace.LinkClicked
        ' Replacement runs only when every combo of the replace list has text.
        If Not HaveNullCombo(ComboListReplace) Then
            ReplaceReplace(Me)
        End If
    End Sub
#End Region
#Region "Extract"
    '范围选择事件
    Private Sub ComboExtractRange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboExtractRange.SelectedIndexChanged
        ' The range editors open first. The second switch then refills ComboExtractChoose1 with
        ' file choices for ranges 0, 1 and 4 and folder choices for range 2, and leaves it
        ' unchanged for range 3.
        Select Case ComboExtractRange.SelectedIndex
            Case 1, 2, 3
                Dim ItFix As New FormFloorPos(ComboExtractRange)
                ItFix.ShowDialog(Me)
            Case 4
                Dim ItFix As New FormFloorFromTo(ComboExtractRange)
                ItFix.ShowDialog(Me)
        End Select
        Select Case ComboExtractRange.SelectedIndex
            Case 0, 1, 4
                ComboExtractChoose1.Items.Clear()
                For Each Str As String In ChooseFileStr
                    ComboExtractChoose1.Items.Add(Str)
                Next
                ' Moving the selection from -1 to 0 after Clear raises ComboExtractChoose1's own
                ' change event.
                ComboExtractChoose1.SelectedIndex = 0
            Case 2
                ComboExtractChoose1.Items.Clear()
                For Each Str As String In ChooseFolderStr
                    ComboExtractChoose1.Items.Add(Str)
                Next
                ComboExtractChoose1.SelectedIndex = 0
        End Select
    End Sub

    '必须包含的字符kw=(str)>范围选择事件
    Private Sub ComboExtractChoose1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboExtractChoose1.SelectedIndexChanged
        ' 字符（范围） stands at another place in the file list than in the folder list, so it is
        ' told by its text.
        Select Case ComboExtractChoose1.SelectedItem
            Case ChooseFileStr(3)
                Dim ItFix As New FormScopeStr(ComboExtractChoose1)
                ItFix.ShowDialog(Me)
        End Select
    End Sub

    Private Sub ComboExtractChoose2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboExtractChoose2.SelectedIndexChanged
        ' Uses the same option numbering and editors as row 0, combo 1 of the first tab.
        Select Case ComboExtractChoose2.SelectedIndex
            Case 1
                Dim ItFix As New FormIncludeChoose(ComboExtractChoose2)
                ItFix.Text = "选择含有的项目"
                ItFix.ShowDialog(Me)
            Case 2
                Dim ItFix As New FormIncludeChoose(ComboExtractChoose2)
                ItFix.Text = "选择不含有的项目"
                ItFix.ShowDialog(Me)
            Case 3
                Dim ItFix As New FormIncludeChoose(ComboExtractChoose2)
                ItFix.Text = "选择含有的项目"
                ItFix.ShowDialog(Me)
            Case 4
                Dim ItFix As New FormIncludeChoose(ComboExtractChoose2)
                ItFix.Text = "选择不含有的项目"
                ItFix.ShowDialog(Me)
            Case 5
                Dim ItFix As New FormIncludeChoose(ComboExtractChoose2)
                ItFix.Text = "选择含有的项目"
                ItFix.ShowDialog(Me)
            Case 6
                Dim ItFix As New FormIncludeChoose(ComboExtractChoose2)
                ItFix.Text = "选择不含有的项目"
                ItFix.ShowDialog(Me)
            Case 7, 8
                Dim ItFix As New FormFormat(ComboExtractChoose2)
                ItFix.Show(Me)
            Case 9
                Dim ItFix As New FormRegex(ComboExtractChoose2)
                ItFix.ShowDialog(Me)
            Case 10
                Dim ItFix As New FormScopeStrLength(ComboExtractChoose2)
                ItFix.ShowDialog(Me)
            Case 11
                Dim ItFix As New FormScopeFileLength(ComboExtractChoose2)
                ItFix.ShowDialog(Me)
            Case 12
                Dim ItFix As New FormScopeDate(ComboExtractChoose2)
                ItFix.ShowDialog(Me)
        End Select
    End Sub

    Private Sub ComboListExtract_Combo_Removing(ByRef sender As ComboList.ComboPos, ByRef Cancel As Boolean) Handles ComboListExtract.Combo_Removing
        If sender.Lin.ComboCount = 1 Then
            Cancel = True
        End If
    End Sub

    Private Sub LinkExtractTo_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkExtractTo.LinkClicked
        ' Trailing backslashes are removed from the target text before it is tested. Index 0 of
        ' the target list is accepted without a directory check.
        LimitComboExtractTo.Text = LimitComboExtractTo.Text.TrimEnd("\")
        If LimitComboExtractTo.SelectedIndex = 0 OrElse Directory.Exists(LimitComboExtractTo.Text) Then
            If Not HaveNullCombo(ComboListExtract) Then
                ExtractExtract(Me)
            End If
        End If
    End Sub
#End Region
#Region "Classify"
    Private Sub ComboClassifyType1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboClassifyType1.SelectedIndexChanged
        ' Refills the second type list from the first type's choice. Setting index 0 after Clear
        ' raises ComboClassifyType2's change event, which rebuilds the combo rows.
        ComboClassifyType2.Items.Clear()
        Select Case ComboClassifyType1.SelectedIndex
            Case 0
                For Each Str As String In ClassifyType1Str
                    ComboClassifyType2.Items.Add(Str)
                Next
            Case 1
                For Each Str As String In ClassifyType2Str
                    ComboClassifyType2.Items.Add(Str)
                Next
        End Select
        ComboClassifyType2.SelectedIndex = 0
    End Sub

    Private Sub ComboClassifyType2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboClassifyType2.SelectedIndexChanged
        ' Rebuilds all three rows of the classify list for the chosen pair of types. Each row is
        ' emptied along with its default items and tooltip, then given its drop-down style,
        ' context-menu setting, default items and starting combos. Only first type 0 is set up, so
        ' for any other first type the rows stay empty.
        With ComboListClassify
            .Lines(0).Clear()
            .Lines(0).DefaultComboItems.Clear()
            .Lines(1).Clear()
            .Lines(1).DefaultComboItems.Clear()
            .Lines(2).Clear()
            .Lines(2).DefaultComboItems.Clear()
            .Lines(0).DefaultToolTipText = ""
            .Lines(1).DefaultToolTipText = ""
            .Lines(2).DefaultToolTipText = ""

            Select Case ComboClassifyType1.SelectedIndex
                Case 0

                    Select Case ComboClassifyType2.SelectedIndex
                        Case 0
                            ' Layout 0/0 makes row 0 a fixed list of choose types and row 2 a list
                            ' of rename options, each starting with one combo at index 0. Row 1
                            ' gets no combo here; ComboListClassify_Combo_Add inserts one into row
                            ' 1 for each combo added to row 0.
                            .Lines(0).DefaultDropDownStyle = ComboBoxStyle.DropDownList
                            .Lines(1).DefaultDropDownStyle = ComboBoxStyle.DropDown
                            .Lines(2).DefaultDropDownStyle = ComboBoxStyle.DropDown
                            .Lines(0).EnableContextMenu = True
                            .Lines(1).EnableContextMenu = False
                            .Lines(2).EnableContextMenu = True

                            For Each Str As String In ChooseTypeStr
                                .Lines(0).DefaultComboItems.Add(Str)
                            Next
                            .Lines(1).DefaultToolTipText = RenameFoldToolTip
                            .Lines(0).AddCombo(-1).SelectedIndex = 0
                            For Each Str As String In Classify_ReName_Str
                                .Lines(2).DefaultComboItems.Add(Str)
                            Next
                            .Lines(2).DefaultToolTipText = RenameFileToolTip
                            .Lines(2).AddCombo(-1).SelectedIndex = 0
                        ' Layout 1 uses only row 0 and opens FormScopeStr on ComboClassifyType2
                        ' itself at once. The dialog's owner is this event's sender, not the form.
                        Case 1
                            .Lines(0).DefaultDropDownStyle = ComboBoxStyle.DropDown
                            .Lines(0).EnableContextMenu = True

                            For Each Str As String In Classify_ReName_Str
                                .Lines(0).DefaultComboItems.Add(Str)
                            Next
                            .Lines(0).DefaultToolTipText = RenameFileToolTip
                            .Lines(0).AddCombo(-1).SelectedIndex = 0

                            Dim ItFix As New FormScopeStr(ComboClassifyType2)
                            ItFix.ShowDialog(sender)
                        ' Layout 2 gives row 0 two fixed combos: the date type, and a number with
                        ' SensiToolTip. Rows 1 and 2 start with one combo each.
                        Case 2
                            .Lines(0).DefaultDropDownStyle = ComboBoxStyle.DropDownList
                            .Lines(1).DefaultDropDownStyle = ComboBoxStyle.DropDown
                            .Lines(2).DefaultDropDownStyle = ComboBoxStyle.DropDown
                            .Lines(0).EnableContextMenu = False
                            .Lines(1).EnableContextMenu = True
                            .Lines(2).EnableContextMenu = True

                            .Lines(0).AddCombo(-1)
                            For Each Str As String In DateTypeStr
                                .Lines(0)(0).Items.Add(Str)
                            Next
                            .Lines(0)(0).SelectedIndex = 0

                            .Lines(0).AddCombo(-1)
                            ' The items are the integers 0 to 10, so index 8 selects the value 8.
                            For DInf As Integer = 0 To 10
                                .Lines(0)(1).Items.Add(DInf)
                            Next
                            .Lines(0)(1).SelectedIndex = 8
                            .Lines(0)(1).ToolTipText = SensiToolTip

                            For Each Str As String In Classify_ReNameDate_Str
                                .Lines(1).DefaultComboItems.Add(Str)
                            Next
                            .Lines(1).DefaultToolTipText = RenameFoldToolTip
                            For Each Str As String In Classify_ReName_Str
                                .Lines(2).DefaultComboItems.Add(Str)
                            Next
                            .Lines(2).DefaultToolTipText = RenameFileToolTip

                            .Lines(1).AddCombo(-1)
                            .Lines(2).AddCombo(-1).SelectedIndex = 0
                        ' Layouts 3 and 4 share this setup, with a single 0-to-10 combo in row 0.
                        ' They differ only in row 1's default items.
                        Case 3
                            .Lines(0).DefaultDropDownStyle = ComboBoxStyle.DropDownList
                            .Lines(1).DefaultDropDownStyle = ComboBoxStyle.DropDown
                            .Lines(2).DefaultDropDownStyle = ComboBoxStyle.DropDown
                            .Lines(0).EnableContextMenu = False
                            .Lines(1).EnableContextMenu = True
                            .Lines(2).EnableContextMenu = True

                            .Lines(0).AddCombo(-1)
                            For DInf As Integer = 0 To 10
                                .Lines(0)(0).Items.Add(DInf)
                            Next
                            .Lines(0)(0).SelectedIndex = 8
                            .Lines(0)(0).ToolTipText = SensiToolTip

                            For Each Str As String In Classify_ReNameFileLength_Str
                                .Lines(1).DefaultComboItems.Add(Str)
                            Next
                            .Lines(1).DefaultToolTipText = RenameFoldToolTip
                            For Each Str As String In Classify_ReName_Str
                                .Lines(2).DefaultComboItems.Add(Str)
                            Next
                            .Lines(2).DefaultToolTipText = RenameFileToolTip

                            .Lines(1).AddCombo(-1)
                            .Lines(2).AddCombo(-1).SelectedIndex = 0
                        Case 4
                            .Lines(0).DefaultDropDownStyle = ComboBoxStyle.DropDownList
                            .Lines(1).DefaultDropDownStyle = ComboBoxStyle.DropDown
                            .Lines(2).DefaultDropDownStyle = ComboBoxStyle.DropDown
                            .Lines(0).EnableContextMenu = False
                            .Lines(1).EnableContextMenu = True
                            .Lines(2).EnableContextMenu = True

                            .Lines(0).AddCombo(-1)
                            For DInf As Integer = 0 To 10
                                .Lines(0)(0).Items.Add(DInf)
                            Next
                            .Lines(0)(0).SelectedIndex = 8
                            .Lines(0)(0).ToolTipText = SensiToolTip

                            For Each Str As String In Classify_ReNameNameLength_Str
                                .Lines(1).DefaultComboItems.Add(Str)
                            Next
                            .Lines(1).DefaultToolTipText = RenameFoldToolTip
                            For Each Str As String In Classify_ReName_Str
                                .Lines(2).DefaultComboItems.Add(Str)
                            Next
                            .Lines(2).DefaultToolTipText = RenameFileToolTip

                            .Lines(1).AddCombo(-1)
                            .Lines(2).AddCombo(-1).SelectedIndex = 0
                    End Select
            End Select
        End With
    End Sub

    ''' <summary>
    ''' In layout 0/0 this keeps row 1 paired with row 0 by position: each combo added to row 0 gets
    ''' a row-1 combo inserted at the same place. The guard stops that insertion from re-entering
    ''' this handler.
    ''' </summary>
    Private Sub ComboListClassify_Combo_Add(ByRef sender As ComboList.ComboPos, ByVal e As System.EventArgs) Handles ComboListClassify.Combo_Add
        If IsGettingInformation Then Exit Sub
        IsGettingInformation = True

        '移动时同时增加重命名方式
        Select Case ComboClassifyType1.SelectedIndex
            Case 0
                Select Case ComboClassifyType2.SelectedIndex
                    Case 0
                        If sender.Lin.Index = 0 Then
                            ComboListClassify.Lines(1).InsertCombo(sender.Ind, -1)
                            ' Sets the selection of the row-0 combo that was just added, not of
                            ' the row-1 combo inserted for it.
                            sender.Lin(sender.Ind).SelectedIndex = 0
                        End If
                End Select
        End Select

        IsGettingInformation = False
    End Sub

    Private Sub ComboListClassify_Combo_Removed(ByRef sender As ComboList.ComboPos, ByVal e As System.EventArgs) Handles ComboListClassify.Combo_Removed
        If IsGettingInformation Then Exit Sub
        IsGettingInformation = True

        '移动时同时删除重命名方式
        Select Case ComboClassifyType1.SelectedIndex
            Case 0
                Select Case ComboClassifyType2.SelectedIndex
                    Case 0
                        If sender.Lin.Index = 0 Then
                            ' Removes the row-1 combo at the position removed from row 0, so the
                            ' pairing by position holds.
                            ComboListClassify.Lines(1).RemoveCombo(sender.Ind)
                        End If
                End Select
        End Select

        IsGettingInformation = False
    End Sub

    ''' <summary>
    ''' Opens the classify tab's editors. In layout 0/0, row 0 repeats the first tab's filter
    ''' choices and row 2's choice 1 opens FormScopeStr, while row 1 opens none.
    ''' </summary>
    Private Sub ComboListClassify_Combo_IndexChanged(ByRef sender As ComboList.ComboPos, ByVal e As System.EventArgs) Handles ComboListClassify.Combo_IndexChanged
        If IsGettingInformation Then Exit Sub
        IsGettingInformation = True

        Select Case ComboClassifyType1.SelectedIndex
            Case 0
                Select Case ComboClassifyType2.SelectedIndex
                    Case 0
                        Select Case sender.Lin.Index
                            Case 0
                                Select Case sender.Lin(sender.Ind).SelectedIndex
                                    Case 1
                                        Dim ItFix As New FormIncludeChoose(sender.Lin(sender.Ind))
                                        ItFix.Text = "选择含有的项目"
                                        ItFix.ShowDialog(Me)
                                    Case 2
                                        Dim ItFix As New FormIncludeChoose(sender.Lin(sender.Ind))
                                        ItFix.Text = "选择不含有的项目"
                                        ItFix.ShowDialog(Me)
                                    Case 3
                                        Dim ItFix As New FormIncludeChoose(sender.Lin(sender.Ind))
                                        ItFix.Text = "选择含有的项目"
                                        ItFix.ShowDialog(Me)
                                    Case 4
                                        Dim ItFix As New FormIncludeChoose(sender.Lin(sender.Ind))
                                        ItFix.Text = "选择不含有的项目"
                                        ItFix.ShowDialog(Me)
                                    Case 5
                                        Dim ItFix As New FormIncludeChoose(sender.Lin(sender.Ind))
                                        ItFix.Text = "选择含有的项目"
                                        ItFix.ShowDialog(Me)
                                    Case 6
                                        Dim ItFix As New FormIncludeChoose(sender.Lin(sender.Ind))
                                        ItFix.Text = "选择不含有的项目"
                                        ItFix.ShowDialog(Me)
                                    Case 7, 8
                                        Dim ItFix As New FormFormat(sender.Lin(sender.Ind))
                                        ItFix.Show(Me)
                                    Case 9
                                        Dim ItFix As New FormRegex(sender.Lin(sender.Ind))
                                        ItFix.ShowDialog(Me)
                                    Case 10
                                        Dim ItFix As New FormScopeStrLength(sender.Lin(sender.Ind))
                                        ItFix.ShowDialog(Me)
                                    Case 11
                                        Dim ItFix As New FormScopeFileLength(sender.Lin(sender.Ind))
                                        ItFix.ShowDialog(Me)
                                    Case 12
                                        Dim ItFix As New FormScopeDate(sender.Lin(sender.Ind))
                                        ItFix.ShowDialog(Me)
                                End Select
                            Case 2
                                If sender.Lin(sender.Ind).SelectedIndex = 1 Then
                                    Dim ItFix As New FormScopeStr(sender.Lin(sender.Ind))
                                    ItFix.ShowDialog(Me)
                                End If
                            Case 1

                        End Select
                    Case 1
                        If sender.Lin.Index = 0 Then
                            If sender.Lin(sender.Ind).SelectedIndex = 1 Then
                                Dim ItFix As New FormScopeStr(sender.Lin(sender.Ind))
                                ItFix.ShowDialog(Me)
                            End If
                        End If
                    ' In layout 2, date rename choices 0 and 1 in row 1 open FormChooseDateFormat.
                    ' Layouts 3 and 4 react only to choice 1 in row 2.
                    Case 2
                        Select Case sender.Lin.Index
                            Case 1
                                Select Case sender.Lin(sender.Ind).SelectedIndex
                                    Case 0, 1
                                        Dim ItFix As New FormChooseDateFormat(sender.Lin(sender.Ind))
                                        ItFix.ShowDialog(Me)
                                End Select
                            Case 2
                                If sender.Lin(sender.Ind).SelectedIndex = 1 Then
                                    Dim ItFix As New FormScopeStr(sender.Lin(sender.Ind))
                                    ItFix.ShowDialog(Me)
                                End If
                        End Select
                    Case 3
                        Select Case sender.Lin.Index
                            Case 2
                                If sender.Lin(sender.Ind).SelectedIndex = 1 Then
                                    Dim ItFix As New FormScopeStr(sender.Lin(sender.Ind))
                                    ItFix.ShowDialog(Me)
                                End If
                        End Select
                    Case 4
                        Select Case sender.Lin.Index
                            Case 2
                                If sender.Lin(sender.Ind).SelectedIndex = 1 Then
                                    Dim ItFix As New FormScopeStr(sender.Lin(sender.Ind))
                                    ItFix.ShowDialog(Me)
                                End If
                        End Select
                End Select
        End Select


        IsGettingInformation = False
    End Sub

    Private Sub ComboListClassify_Combo_Removing(ByRef sender As ComboList.ComboPos, ByRef Cancel As Boolean) Handles ComboListClassify.Combo_Removing
        If sender.Lin.ComboCount = 1 Then
            Cancel = True
        End If
    End Sub

    Private Sub LinkClassify_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkClassify.LinkClicked
        ' Classification runs only when every combo of the classify list has text.
        If Not HaveNullCombo(ComboListClassify) Then
            DoClassify(Me)
        End If
    End Sub
#End Region
#Region "改名tab"
    Private Sub ButtonSaveChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveChange.Click
        ' The rename tab's save runs with no empty-combo check, unlike the links of the other
        ' tabs.
        RegularChange(Me)
    End Sub
#End Region

    '刷新函数
    Friend Sub RefreshShow()
        ' Both lists reload from the last accepted folder in TextPath.Tag, not from the path text.
        ' DirectCast needs the Tag to hold a String.
        ReFreshFolders(Me, DirectCast(TextPath.Tag, String))
        ReFreshList(Me, DirectCast(TextPath.Tag, String))
    End Sub

#Region "新添加文件"
    '添加目录
    Private Sub AddFoldItem(ByRef FileName As String)
        ' The item text is GetM of the path, while the Tag keeps the full path for lookups and
        ' double-click navigation. FoldList.Add throws if the path is already listed.
        Dim Lis As ListViewItem = ListFolder.Items.Add(GetM(FileName, "\"))
        Lis.Tag = FileName
        Lis.ImageIndex = 0
        FoldList.Add(FileName, Lis)
    End Sub

    '重命名目录
    Private Sub ReNameFoldItem(ByRef OldName As String, ByRef NewName As String)
        ' The existing item is re-keyed under the new path instead of being recreated, so it keeps
        ' its place and selection in the list.
        Dim Lis As ListViewItem = FoldList(OldName)
        Lis.Tag = NewName
        Lis.Text = GetM(NewName, "\")
        FoldList.Remove(OldName)
        FoldList.Add(NewName, Lis)
    End Sub

    '删除目录
    Private Sub DeleteFoldItem(ByRef FileName As String)
        ' The item leaves ListFolder first, then its key is dropped. The key must exist or the
        ' indexer throws, which is why the watcher handlers check ContainsKey first.
        FoldList(FileName).Remove()
        FoldList.Remove(FileName)
    End Sub

    '添加文件
    Private Sub AddFileItem(ByRef FileName As String, ByVal IsFile As Boolean)
        ' Used by the watcher. It builds an item as BackFile_ProgressChanged does, but leaves it
        ' unchecked and unselected, and reads the size at once.
        Dim Lis As ListViewItem = ListFiles.Items.Add(GetM(FileName, "\"))
        Lis.Tag = FileName

        If IsFile Then
            Lis.ImageIndex = 0
            Lis.SubItems.Add(TransformLength(New System.IO.FileInfo(FileName).Length))
        Else
            Lis.ImageIndex = 1
        End If

        FileList.Add(FileName, Lis)
    End Sub

    '重命名文件
    Private Sub ReNameFileItem(ByRef OldName As String, ByRef NewName As String)
        ' Re-keys the existing item as ReNameFoldItem does, so it keeps its check state and
        ' position.
        Dim Lis As ListViewItem = FileList(OldName)
        Lis.Tag = NewName
        Lis.Text = GetM(NewName, "\")
        FileList.Remove(OldName)
        FileList.Add(NewName, Lis)
    End Sub

    '删除文件
    Private Sub DeleteFileItem(ByRef FileName As String)
        ' The caller must make sure the key exists, as WatcherFile_Deleted does.
        FileList(FileName).Remove()
        FileList.Remove(FileName)
    End Sub

    Private Sub Clip_CopyFiles(ByRef FileNames As String(), Optional ByVal Copy As Boolean = False)
        ' Places the paths on the clipboard as a file drop, together with a "Preferred DropEffect"
        ' entry. That entry's four-byte value differs between copy and cut, so a pasting program
        ' can tell which was meant.
        Dim FileDrop As New DataObject(DataFormats.FileDrop, FileNames)
        Dim dropEffect() As Byte
        If Copy Then
            dropEffect = New Byte() {5, 0, 0, 0}
        Else
            dropEffect = New Byte() {2, 0, 0, 0}
        End If

        ' The effect value is stored as a stream, the form in which this clipboard entry is kept.
        Dim dropStream As New System.IO.MemoryStream(dropEffect)
        FileDrop.SetData("Preferred DropEffect", dropStream)
        Clipboard.SetDataObject(FileDrop)
    End Sub
#End Region
    '检查combolist是否有空的，有的返回true
    Private Function HaveNullCombo(ByRef CheckComboList As ComboList) As Boolean
        ' Scans every combo of every row and returns True at the first one with empty text. A list
        ' with no combos counts as having none empty.
        For ComboLineInd As Integer = 0 To CheckComboList.Lines.Count - 1
            For ComboInd As Integer = 0 To CheckComboList.Lines(ComboLineInd).ComboCount - 1
                If CheckComboList.Lines(ComboLineInd)(ComboInd).Text = "" Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    Private Sub ButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExit.Click
        Me.Close()
    End Sub

    Private Sub LinkAbout_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkAbout.LinkClicked
        Dim About As New FormAbout
        About.ShowDialog(Me)
    End Sub


#Region "struct"
    ''' <summary>
    ''' Carries one entry from BackFile_DoWork to BackFile_ProgressChanged: the full path and, for
    ''' files only, the size already formatted as text. Length stays Nothing for folders.
    ''' </summary>
    Private Structure ShowFileData
        Public Name As String
        Public Length As String
    End Structure
#End Region
End Class
