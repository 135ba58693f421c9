Module ModuleInitial
    ''' <summary>
    ''' These are the characters Windows forbids in file names.
    ''' </summary>
    Friend ForbiddenString As List(Of Char)
    Friend Structure GetFileData
        Dim Root As String
        Dim IsFile As Boolean
    End Structure
    Friend Structure ChooseData
        Dim Index As Integer
        Dim Data As Object
    End Structure
    Friend Sub InitialMain(ByRef Owner As FormMain)
        '非法字符
        ForbiddenString = New List(Of Char)
        ForbiddenString.Add("\"c)
        ForbiddenString.Add("/"c)
        ForbiddenString.Add(":"c)
        ForbiddenString.Add("*"c)
        ForbiddenString.Add("?"c)
        ForbiddenString.Add(""""c)
        ForbiddenString.Add("<"c)
        ForbiddenString.Add(">"c)
        ForbiddenString.Add("|"c)
        '驱动器
        ReFreshDrives(Owner)
        '设置
        InitialCommon(Owner)
        '批量修改
        InitialReplace(Owner)
        '批量分离
        InitialExtract(Owner)
        '目录归类
        InitialClassify(Owner)

    End Sub
    Friend Sub RefreshMain(ByRef Owner As FormMain)
        '设置
        RefreshCommon(Owner)
        '批量修改
        RefreshReplace(Owner)
        '批量分离
        RefreshExtract(Owner)
        '目录归类
        RefreshClassify(Owner)
    End Sub
    Friend Sub ReFreshDrives(ByRef Owner As FormMain)
        With Owner
            '枚举驱动器
            For Each Info As System.IO.DriveInfo In System.IO.DriveInfo.GetDrives
                '必须是已经就绪的设备
                If Info.IsReady Then
                    .ComboDrive.Items.Add(Info.RootDirectory.FullName)
                End If
            Next
            ' This throws when no drive is ready, because index 0 then does not exist.
            .ComboDrive.SelectedIndex = 0
        End With
    End Sub
    Friend Sub ReFreshFolders(ByRef Owner As FormMain, ByRef Root As String)
        '清空所有
        With Owner
            ' A bare root, "C:" on Windows or the "" that a first-level folder's parent is cut to
            ' on Linux, gets a trailing separator so it names the root; Root is ByRef, so the
            ' caller's string changes too.
            If Root.Count = 2 OrElse Root = "" Then Root = Root & IO.Path.DirectorySeparatorChar
            .TextPath.Text = Root
            .TextPath.Tag = Root
            .PictureWait.Visible = True
            ' Watching stays off while the list is rebuilt in the background.
            .Watcher.EnableRaisingEvents = False
            ' A worker still busy with an earlier load goes on, and its completion starts this load
            ' when the folder in TextPath.Tag is another.
            If .BackFolder.IsBusy Then Exit Sub
            .ListFolder.Items.Clear()
            .ListFolder.ListViewItemSorter = Nothing
            .BackFolder.RunWorkerAsync(Root)
        End With
    End Sub
    Friend Sub ReFreshList(ByRef Owner As FormMain, ByRef Root As String)
        With Owner
            If Root.Count = 2 OrElse Root = "" Then Root = Root & IO.Path.DirectorySeparatorChar
            .Watcher.EnableRaisingEvents = False
            .PictureWait.Visible = True
            .ButtonSaveChange.Enabled = False
            ' As for folders, a busy worker's completion starts this load when it differs.
            If .BackFile.IsBusy Then Exit Sub
            .ListFiles.Items.Clear()
            .ListFiles.ListViewItemSorter = Nothing
            .BackFile.RunWorkerAsync(New GetFileData With {.Root = Root, .IsFile = Owner.RadioFile.Checked})
        End With
    End Sub
End Module
