''' <summary>
''' One test for each job of the program, each run through the main window.
''' </summary>
Public Class JobTests
    <Fact>
    Public Sub StartListsDrivesAndTheFirstDrive()
        Dim Main As FormMain = Open()
        Assert.Contains("/", Main.ComboDrive.Items.Cast(Of String))
        Assert.Contains("tmp", Names(Main.ListFolder))
        Dim Folder As String = MakeFolder("a.txt", "sub/")
        GoTo_(Main, Folder)
        Assert.Equal({"a.txt"}, Names(Main.ListFiles))
        Assert.Equal({"sub"}, Names(Main.ListFolder))
        Main.Close()
    End Sub

    <Fact>
    Public Sub BrowseByPathFolderReloadAndParent()
        Dim Folder As String = MakeFolder("a.txt", "sub/b.txt")
        Dim Main As FormMain = Open(Folder)
        GoTo_(Main, Folder & "/none")
        Assert.Equal(Folder, Main.TextPath.Text)
        Main.ListFolder.Items(0).Selected = True
        Raise(Main.ListFolder, "OnDoubleClick", EventArgs.Empty)
        WaitIdle(Main)
        Assert.Equal({"b.txt"}, Names(Main.ListFiles))
        Main.Watcher.EnableRaisingEvents = False
        File.WriteAllText(Path.Combine(Folder, "sub", "c.txt"), "")
        Raise(Main.ButtonRefresh, "OnClick", EventArgs.Empty)
        WaitIdle(Main)
        Assert.Equal({"b.txt", "c.txt"}, Names(Main.ListFiles))
        Raise(Main.ButtonRefresh, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
        WaitIdle(Main)
        Assert.Equal({"a.txt"}, Names(Main.ListFiles))
        Raise(Main.ComboDrive, "OnSelectedIndexChanged", EventArgs.Empty)
        WaitIdle(Main)
        Assert.Equal("/", Main.TextPath.Text)
        Main.Close()
    End Sub

    <Fact>
    Public Sub FilesOrFoldersSwitchTheListAndTheRules()
        Dim Main As FormMain = Open(MakeFolder("a.txt", "sub/"))
        Assert.Equal("5B", Main.ListFiles.Items(0).SubItems(1).Text)
        Main.RadioFolder.Checked = True
        WaitIdle(Main)
        Assert.Equal({"sub"}, Names(Main.ListFiles))
        Assert.Equal("文件夹名", Main.ComboListCommon.Lines(1)(0).Text)
        Assert.Equal(ChooseFolderStr.Length, Main.ComboListReplace.Lines(0)(0).Items.Count)
        Main.Close()
    End Sub

    <Fact>
    Public Sub SelectAllInverseAndCount()
        Dim Main As FormMain = Open(MakeFolder("a.txt", "b.txt", "c.txt"))
        Main.ListFiles.Items(0).Checked = False
        Click(Main.LinkInverse)
        Assert.Equal({"a.txt"}, Ticked(Main))
        WaitFor(Function() Main.LabelCheckInfo.Text = "已选择：1/3")
        Click(Main.LinkAll)
        Assert.Equal(3, Main.ListFiles.CheckedItems.Count)
        Main.Check.Checked = False
        Assert.False(Main.ListFiles.CheckBoxes)
        Main.ListFiles.Items(1).Selected = False
        WaitFor(Function() Main.LabelCheckInfo.Text = "已选择：2/3")
        Main.Close()
    End Sub

    <Fact>
    Public Sub SortByNameAndSizeBothWays()
        Dim Main As FormMain = Open(MakeFolder("b.txt", "a.txt", "ccccc.txt"))
        Dim Shown As Func(Of String()) = Function() Main.ListFiles.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
        Raise(Main.ListFiles, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({"ccccc.txt", "b.txt", "a.txt"}, Shown())
        Raise(Main.ListFiles, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({"a.txt", "b.txt", "ccccc.txt"}, Shown())
        Raise(Main.ListFiles, "OnColumnClick", New ColumnClickEventArgs(1))
        Assert.Equal("a.txt", Shown()(2))
        Main.Close()
    End Sub

    <Fact>
    Public Sub AboutOpensTheAboutBox()
        Dim Main As FormMain = Open()
        Dim Seen As Boolean
        OnDialog(Of FormAbout)(Sub(f) Seen = True)
        Click(Main.LinkAbout)
        Assert.True(Seen)
        Main.Close()
    End Sub

    <Fact>
    Public Sub LeaveClosesAndAsksWhileATaskRuns()
        Dim Main As FormMain = Open()
        Main.PictureWait.Visible = True
        OnMessage(DialogResult.No)
        Raise(Main.ButtonExit, "OnClick", EventArgs.Empty)
        Assert.True(Main.Visible)
        Main.PictureWait.Visible = False
        Raise(Main.ButtonExit, "OnClick", EventArgs.Empty)
        Assert.False(Main.Visible)
    End Sub

    <Fact>
    Public Sub RenameOneEntryByItsLabel()
        Dim Folder As String = MakeFolder("a.txt", "b.txt")
        Dim Main As FormMain = Open(Folder)
        Dim Edit As Func(Of String, Boolean) =
            Function(Label)
                Dim e As New LabelEditEventArgs(Main.ListFiles.Items.IndexOf(Main.ListFiles.FindItemWithText("a.txt")), Label)
                Raise(Main.ListFiles, "OnAfterLabelEdit", e)
                Return e.CancelEdit
            End Function
        Assert.Equal({True, True, False}, {Edit("c?.txt"), Edit("b.txt"), Edit("c.txt")})
        Assert.True(File.Exists(Path.Combine(Folder, "c.txt")))
        Assert.False(File.Exists(Path.Combine(Folder, "a.txt")))
        Main.Close()
    End Sub

    <Fact>
    Public Sub ListsFollowTheDisk()
        Dim Folder As String = MakeFolder("a.txt")
        Dim Main As FormMain = Open(Folder)
        File.WriteAllText(Path.Combine(Folder, "new.txt"), "")
        Directory.CreateDirectory(Path.Combine(Folder, "dir"))
        WaitFor(Function() Names(Main.ListFiles).Contains("new.txt") AndAlso Names(Main.ListFolder).Contains("dir"))
        File.Move(Path.Combine(Folder, "new.txt"), Path.Combine(Folder, "moved.txt"))
        File.Delete(Path.Combine(Folder, "a.txt"))
        WaitFor(Function() Names(Main.ListFiles).SequenceEqual({"moved.txt"}))
        Main.Close()
    End Sub

    <Fact>
    Public Sub CopyAndCutPutAFileListOnTheClipboard()
        Dim Folder As String = MakeFolder("a.txt", "b.txt")
        Dim Main As FormMain = Open(Folder)
        Main.ListFiles.Items(1).Selected = False
        Main.复制CToolStripMenuItem.PerformClick()
        Dim Copied As String() = CType(Clipboard.GetDataObject.GetData(DataFormats.FileDrop), String())
        Assert.Equal({Main.ListFiles.Items(0).Tag}, Copied)
        Main.剪切TToolStripMenuItem.PerformClick()
        Assert.Equal(2, CType(Clipboard.GetDataObject.GetData("Preferred DropEffect"), MemoryStream).ReadByte)
        Main.Close()
    End Sub
End Class
