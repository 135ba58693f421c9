''' <summary>
''' One test for each job of the program, each run through the main window.
''' </summary>
Public Class JobTests
    <Fact>
    Public Sub StartListsDrivesAndTheFirstDrive()
        ' Open is called without a folder, and the checks expect the root "/" in the drive list
        ' and "tmp" among the folders. So the window starts on the first drive when no path is
        ' given.
        Dim Main As FormMain = Open()
        Assert.Contains("/", Main.ComboDrive.Items.Cast(Of String))
        Assert.Contains("tmp", Names(Main.ListFolder))
        ' The trailing "/" in "sub/" makes a folder rather than a file. The next two checks rely
        ' on that: files and folders land in separate lists.
        Dim Folder As String = MakeFolder("a.txt", "sub/")
        GoTo_(Main, Folder)
        Assert.Equal({"a.txt"}, Names(Main.ListFiles))
        Assert.Equal({"sub"}, Names(Main.ListFolder))
        Main.Close()
    End Sub

    <Fact>
    Public Sub BrowseByPathFolderReloadAndParent()
        ' The folder has one file at the top and one inside "sub". That lets each navigation step
        ' be told apart by which single name ListFiles shows.
        Dim Folder As String = MakeFolder("a.txt", "sub/b.txt")
        Dim Main As FormMain = Open(Folder)
        ' A path that does not exist must leave the path box on the last good folder rather than
        ' on the typed one.
        GoTo_(Main, Folder & "/none")
        Assert.Equal(Folder, Main.TextPath.Text)
        ' Selecting the first folder item and double-clicking it enters "sub", so ListFiles then
        ' shows only b.txt.
        Main.ListFolder.Items(0).Selected = True
        Raise(Main.ListFolder, "OnDoubleClick", EventArgs.Empty)
        WaitIdle(Main)
        Assert.Equal({"b.txt"}, Names(Main.ListFiles))
        ' The watcher is switched off first so that c.txt cannot show up by itself. Only the
        ' refresh click can bring it into the list.
        Main.Watcher.EnableRaisingEvents = False
        File.WriteAllText(Path.Combine(Folder, "sub", "c.txt"), "")
        Raise(Main.ButtonRefresh, "OnClick", EventArgs.Empty)
        WaitIdle(Main)
        Assert.Equal({"b.txt", "c.txt"}, Names(Main.ListFiles))
        ' A right-button mouse-up on the refresh button goes up one level. From "sub" that is
        ' Folder again, whose only file is a.txt.
        Raise(Main.ButtonRefresh, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
        WaitIdle(Main)
        Assert.Equal({"a.txt"}, Names(Main.ListFiles))
        ' Raising the drive combo's change jumps the path to the drive root "/".
        Raise(Main.ComboDrive, "OnSelectedIndexChanged", EventArgs.Empty)
        WaitIdle(Main)
        Assert.Equal("/", Main.TextPath.Text)
        GoTo_(Main, "/tmp")
        ' From "/tmp" the same right click lands on "/", with "tmp" listed among the folders.
        Raise(Main.ButtonRefresh, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
        WaitIdle(Main)
        Assert.Equal("/", Main.TextPath.Text)
        Assert.Contains("tmp", Names(Main.ListFolder))
        ' Enter is pressed on two typed paths in a row, so only the last one, Folder, should be
        ' shown.
        For Each Typed As String In {Path.Combine(Folder, "sub"), Folder}
            Main.TextPath.Text = Typed
            Raise(Main.TextPath, "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Enter)))
        Next
        ' The text is changed to "/tmp" without Enter. The checks below prove that typing alone
        ' does not navigate and that the watcher follows the shown folder.
        Main.TextPath.Text = "/tmp"
        WaitIdle(Main)
        Assert.Equal({"a.txt"}, Names(Main.ListFiles))
        Assert.Equal({"sub"}, Names(Main.ListFolder))
        Assert.Equal(Folder, Main.Watcher.Path)
        Main.Close()
    End Sub

    <Fact>
    Public Sub FilesOrFoldersSwitchTheListAndTheRules()
        Dim Main As FormMain = Open(MakeFolder("a.txt", "sub/"))
        ' The second column of the file list holds the size with a "B" suffix. Here it reads 5B
        ' for a.txt.
        Assert.Equal("5B", Main.ListFiles.Items(0).SubItems(1).Text)
        Main.RadioFolder.Checked = True
        WaitIdle(Main)
        Assert.Equal({"sub"}, Names(Main.ListFiles))
        ' Switching to folders also changes the rule boxes. The name rule's first box becomes the
        ' folder-name entry, and the replace rule's first box offers as many items as
        ' ChooseFolderStr holds.
        Assert.Equal("文件夹名", Main.ComboListCommon.Lines(1)(0).Text)
        Assert.Equal(ChooseFolderStr.Length, Main.ComboListReplace.Lines(0)(0).Items.Count)
        Main.Close()
    End Sub

    <Fact>
    Public Sub SelectAllInverseAndCount()
        Dim Main As FormMain = Open(MakeFolder("a.txt", "b.txt", "c.txt"))
        ' Only a.txt is unticked here, yet after the inverse a.txt is the only ticked one. That
        ' shows all items start ticked.
        Main.ListFiles.Items(0).Checked = False
        Click(Main.LinkInverse)
        Assert.Equal({"a.txt"}, Ticked(Main))
        ' The count label reads ticked/total, so 1/3 after the inverse. WaitFor keeps polling
        ' until the label shows it.
        WaitFor(Function() Main.LabelCheckInfo.Text = "已选择：1/3")
        Click(Main.LinkAll)
        Assert.Equal(3, Main.ListFiles.CheckedItems.Count)
        ' With Check off the list loses its checkboxes, and the count follows the selection
        ' instead. Deselecting item 1 leaves 2 of 3.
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
        ' The first click on the name column reverses the order, so the names read z to a, and a
        ' second click puts them back in order.
        Raise(Main.ListFiles, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({"ccccc.txt", "b.txt", "a.txt"}, Shown())
        Raise(Main.ListFiles, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({"a.txt", "b.txt", "ccccc.txt"}, Shown())
        ' Clicking the size column re-sorts by size. a.txt and b.txt have names of equal length,
        ' so only the last place is checked.
        Raise(Main.ListFiles, "OnColumnClick", New ColumnClickEventArgs(1))
        Assert.Equal("a.txt", Shown()(2))
        Main.Close()
    End Sub

    <Fact>
    Public Sub AboutOpensTheAboutBox()
        Dim Main As FormMain = Open()
        Dim Seen As Boolean
        ' The handler is registered before the click because the click is what shows the dialog.
        OnDialog(Of FormAbout)(Sub(f) Seen = True)
        Click(Main.LinkAbout)
        Assert.True(Seen)
        Main.Close()
    End Sub

    <Fact>
    Public Sub LeaveClosesAndAsksWhileATaskRuns()
        Dim Main As FormMain = Open()
        ' A visible wait picture stands for a running task. While it shows, the exit button asks
        ' first, and answering No keeps the window open.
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
        Dim Folder As String = MakeFolder("a.txt", "b.txt", "d/")
        Dim Main As FormMain = Open(Folder)
        ' Edit looks a.txt up by its text on each call, raises the label edit with the new label,
        ' and returns CancelEdit. True means the program refused the new name and the item keeps
        ' its text.
        Dim Edit As Func(Of String, Boolean) =
            Function(Label)
                Dim e As New LabelEditEventArgs(Main.ListFiles.Items.IndexOf(Main.ListFiles.FindItemWithText("a.txt")), Label)
                Raise(Main.ListFiles, "OnAfterLabelEdit", e)
                Return e.CancelEdit
            End Function
        Dim Said As New List(Of String)
        OnMessage(DialogResult.OK, Said)
        ' "d" is taken by the folder d, so the edit is cancelled and exactly one error message is
        ' shown.
        Assert.True(Edit("d"))
        Assert.Contains("改名时发生错误", Said.Single)
        ' "c?.txt" holds a character not allowed in file names and "b.txt" already exists, so both
        ' are cancelled. Only "c.txt" goes through, which renames a.txt on disk.
        Assert.Equal({True, True, False}, {Edit("c?.txt"), Edit("b.txt"), Edit("c.txt")})
        Assert.True(File.Exists(Path.Combine(Folder, "c.txt")))
        Assert.False(File.Exists(Path.Combine(Folder, "a.txt")))
        Main.Close()
    End Sub

    <Fact>
    Public Sub ListsFollowTheDisk()
        Dim Folder As String = MakeFolder("a.txt")
        Dim Main As FormMain = Open(Folder)
        ' The files are changed on disk with no refresh, so the lists can only catch up through
        ' the watcher. WaitFor polls until they do.
        File.WriteAllText(Path.Combine(Folder, "new.txt"), "")
        Directory.CreateDirectory(Path.Combine(Folder, "dir"))
        WaitFor(Function() Names(Main.ListFiles).Contains("new.txt") AndAlso Names(Main.ListFolder).Contains("dir"))
        ' The rename and the delete both have to show up, leaving moved.txt as the only file.
        File.Move(Path.Combine(Folder, "new.txt"), Path.Combine(Folder, "moved.txt"))
        File.Delete(Path.Combine(Folder, "a.txt"))
        WaitFor(Function() Names(Main.ListFiles).SequenceEqual({"moved.txt"}))
        Main.Close()
    End Sub

    <Fact>
    Public Sub CopyAndCutPutAFileListOnTheClipboard()
        Dim Folder As String = MakeFolder("a.txt", "b.txt")
        Dim Main As FormMain = Open(Folder)
        ' Item 1 is deselected so that only item 0, a.txt, is copied. The clipboard's file list
        ' must then hold just that item's Tag path.
        Main.ListFiles.Items(1).Selected = False
        Main.复制CToolStripMenuItem.PerformClick()
        Dim Copied As String() = CType(Clipboard.GetDataObject.GetData(DataFormats.FileDrop), String())
        Assert.Equal({Main.ListFiles.Items(0).Tag}, Copied)
        ' Cut keeps the same file list but adds "Preferred DropEffect" with the value 2, which the
        ' shell reads as a move.
        Main.剪切TToolStripMenuItem.PerformClick()
        Assert.Equal(2, CType(Clipboard.GetDataObject.GetData("Preferred DropEffect"), MemoryStream).ReadByte)
        Main.Close()
    End Sub

    <Fact>
    Public Sub EditARuleLineFromItsMenu()
        Dim Main As FormMain = Open(MakeFolder("a.txt"))
        Dim Rules As ComboList = Main.ComboListCommon
        Dim Menu As Action(Of Integer, ToolStripItem) =
            Sub(Box, Item)
                Raise(Rules.Lines(1)(Box), "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0))
                Assert.True(Rules.ContextComboEdit.Visible)
                Item.PerformClick()
                Rules.ContextComboEdit.Close()
            End Sub
        Menu(0, Rules.向右添加一项RToolStripMenuItem)
        Assert.Equal({"文件名", "", "扩展名"}, Enumerable.Range(0, 3).Select(Function(i) Rules.Lines(1)(i).Text))
        ' Adding to the left of box 0 puts a new empty box in first place, laid out left of the
        ' old one: "", "文件名", "", "扩展名".
        Menu(0, Rules.向左添加一项LToolStripMenuItem)
        Assert.Equal("", Rules.Lines(1)(0).Text)
        Assert.True(Rules.Lines(1)(0).Right < Rules.Lines(1)(1).Left)
        ' Four deletes of box 0 remove "", "文件名" and "" and then leave "扩展名" in place. So the last
        ' box of a line cannot be deleted.
        For i As Integer = 1 To 4
            Menu(0, Rules.删除项DToolStripMenuItem)
        Next
        Assert.Equal("扩展名", Rules.Lines(1)(0).Text)
        Assert.Equal(1, Rules.Lines(1).ComboCount)
        ' Adding a line below makes three lines. The added line starts with no boxes.
        Menu(0, Rules.向下添加一列DToolStripMenuItem)
        Assert.Equal(3, Rules.Lines.Count)
        Assert.True(Rules.Lines(2).ComboCount = 0 AndAlso Rules.Lines(1)(0).Top > Rules.Lines(0)(0).Top)
        Menu(0, Rules.删除列KToolStripMenuItem)
        Assert.Equal(2, Rules.Lines.Count)
        Main.Close()
    End Sub

    <Fact>
    Public Sub TickByARuleOnAPartOfTheName()
        Dim Main As FormMain = Open(MakeFolder("汉字.txt", "ab.log", "x汉.log"))
        Dim Rule As ComboList = Main.ComboListCommon
        ' Box 0 picks the part of the name and box 1 picks the rule. The dialog handler is
        ' registered before box 1 changes, because the change opens FormIncludeChoose.
        Rule.Lines(0)(0).SelectedIndex = 2
        OnDialog(Of FormIncludeChoose)(Sub(f) f.ComboListChoose.Lines(0)(0).Text = "log")
        Rule.Lines(0)(1).SelectedIndex = 1
        Run(Main, Main.LinkChooseCommon)
        ' With "log" on the extension part, ab.log and x汉.log are ticked.
        Assert.Equal({"ab.log", "x汉.log"}, Ticked(Main))
        Rule.Lines(0)(0).SelectedIndex = 1
        OnDialog(Of FormIncludeChoose)(Sub(f) f.ComboListChoose.Lines(0)(0).SelectedIndex = 0)
        ' Box 1 is set to 0 and then back to 1 because setting the index it already has would
        ' raise no change, and the dialog would not open again.
        Rule.Lines(0)(1).SelectedIndex = 0
        Rule.Lines(0)(1).SelectedIndex = 1
        Run(Main, Main.LinkChooseCommon)
        Assert.Equal({"x汉.log"}, Ticked(Main))
        Main.Close()
    End Sub

    <Fact>
    Public Sub PreviewNewNamesThenSaveThem()
        Dim Folder As String = MakeFolder("a.txt", "b.txt")
        Dim Main As FormMain = Open(Folder)
        Dim Name As ComboLine = Main.ComboListCommon.Lines(1)
        Dim Shown As FormStartIndex = Nothing
        ' The handler answers FormStartIndex with start 5 and fill width 3, so the two names
        ' become 005 and 006.
        OnDialog(Of FormStartIndex)(Sub(f)
                                        Shown = f
                                        TypeNumber(f.UpDownNum, "5")
                                        TypeNumber(f.UpDownFill, "3")
                                        f.OK_Button.PerformClick()
                                    End Sub)
        Name(0).SelectedIndex = 2
        ' The dialog has to be closed and disposed by the time the pick returns.
        Assert.True(Shown.IsDisposed)
        Run(Main, Main.LinkChangeCommon)
        Assert.Equal({"005.txt", "006.txt"}, Names(Main.ListFiles))
        ' Yes answers the save question, and the new names must then be on disk.
        OnMessage(DialogResult.Yes)
        Main.ButtonSaveChange.PerformClick()
        WaitIdle(Main)
        Assert.Equal({"005.txt", "006.txt"}, Files(Folder))
        Click(Main.LinkAll)
        ' Giving every ticked file the name "same" would make two same.txt files. Saving is
        ' refused with a message about the duplicate, and the disk stays as it was.
        Type(Name(0), "same")
        Run(Main, Main.LinkChangeCommon)
        Dim Said As New List(Of String)
        OnMessage(DialogResult.OK, Said)
        Main.ButtonSaveChange.PerformClick()
        Assert.Contains("重复", Said.Single)
        Assert.Equal({"005.txt", "006.txt"}, Files(Folder))
        ' Only 005.txt is left ticked and gets the name "006". That clashes with the 006.txt
        ' already on disk, an error the program can only meet while renaming.
        Main.ListFiles.Items.Cast(Of ListViewItem).Single(Function(i) CStr(i.Tag).EndsWith("006.txt")).Checked = False
        Type(Name(0), "006")
        Run(Main, Main.LinkChangeCommon)
        OnMessage(DialogResult.Yes)
        Main.ButtonSaveChange.PerformClick()
        Said.Clear()
        ' This handler is registered only after the click, and the Yes question has already been
        ' answered by then. The error message therefore comes later, which is why WaitIdle follows
        ' before it is checked.
        OnMessage(DialogResult.OK, Said)
        WaitIdle(Main)
        Assert.Contains("改名时遇到错误", Said.Single)
        Assert.Equal({"005.txt", "006.txt"}, Files(Folder))
        ' a.txt and b.TXT both become "x", giving x.txt and x.TXT. These count as duplicates, so
        ' the check ignores letter case.
        GoTo_(Main, MakeFolder("a.txt", "b.TXT"))
        Type(Name(0), "x")
        Run(Main, Main.LinkChangeCommon)
        Said.Clear()
        OnMessage(DialogResult.OK, Said)
        Main.ButtonSaveChange.PerformClick()
        Assert.Contains("重复", Said.Single)
        Main.Close()
    End Sub

    <Fact>
    Public Sub ReplaceDigitsByAFormulaThenSave()
        Dim Folder As String = MakeFolder("a1b2.txt")
        Dim Main As FormMain = Open(Folder)
        Dim Rule As ComboList = Main.ComboListReplace
        Pick(Rule.Lines(0)(1), 2)
        ' The formula turns each digit x of "a1b2" into x*2+1: 1 becomes 3 and 2 becomes 5, giving
        ' a3b5.txt.
        OnDialog(Of FormMath)(Sub(f)
                                  f.TextFormula.Text = "x*2+1"
                                  f.ButtonOK.PerformClick()
                              End Sub)
        Pick(Rule.Lines(1)(0), 1)
        Run(Main, Main.LinkReplaceReplace)
        Assert.Equal({"a3b5.txt"}, Names(Main.ListFiles))
        OnMessage(DialogResult.Yes)
        Main.ButtonSaveChange.PerformClick()
        WaitIdle(Main)
        Assert.Equal({"a3b5.txt"}, Files(Folder))
        OnDialog(Of FormMath)(Sub(f)
                                  f.TextFormula.Text = "30/(x-3)"
                                  f.ButtonOK.PerformClick()
                              End Sub)
        ' The pick goes to 0 and back to 1 so that the formula dialog opens again with the new
        ' formula. With "30/(x-3)", the digit 3 in a3b5 makes the divisor zero.
        Pick(Rule.Lines(1)(0), 0)
        Pick(Rule.Lines(1)(0), 1)
        Click(Main.LinkAll)
        Dim Said As New List(Of String)
        OnMessage(DialogResult.OK, Said)
        Run(Main, Main.LinkReplaceReplace)
        ' The run reports an error, and the shown name stays a3b5.txt.
        Assert.Contains("替换时遇到错误", Said.Single)
        Assert.Equal({"a3b5.txt"}, Names(Main.ListFiles))
        Main.Close()
    End Sub

    <Fact>
    Public Sub ExtractFilesOfALevelIntoTheFolder()
        ' Counted from the ticked folder "top", a.txt lies at level 1, b.txt and c.log at level 2,
        ' and d.txt at level 3.
        Dim Folder As String = MakeFolder("top/a.txt", "top/in/b.txt", "top/in/c.log", "top/in/deep/d.txt")
        Dim Main As FormMain = Open(Folder)
        Main.RadioFolder.Checked = True
        WaitIdle(Main)
        ' Level 2 is answered in FormFloorPos, and only "txt" is let through. So only top/in/b.txt
        ' is taken, and it is renamed with the "new_" prefix.
        OnDialog(Of FormFloorPos)(Sub(f) f.UpDownNum.Value = 2)
        Main.ComboExtractRange.SelectedIndex = 1
        Main.ComboExtractChoose1.SelectedIndex = 2
        OnDialog(Of FormIncludeChoose)(Sub(f) f.ComboListChoose.Lines(0)(0).Text = "txt")
        Main.ComboExtractChoose2.SelectedIndex = 1
        Type(Main.ComboListExtract.Lines(0).InsertCombo(0, -1), "new_")
        Run(Main, Main.LinkExtractTo)
        ' b.txt no longer appears under top/in, so the default action moves the file.
        Assert.Equal({"new_b.txt", "top", "top/a.txt", "top/in", "top/in/c.log", "top/in/deep", "top/in/deep/d.txt"}, Files(Folder))
        ' Action 1 with target "top" and levels up to 3 copies instead. d.txt stays in top/in/deep
        ' while new_d.txt and new_a.txt appear in top.
        Main.ComboExtractAction.SelectedIndex = 1
        Type(Main.LimitComboExtractTo, Path.Combine(Folder, "top"))
        OnDialog(Of FormFloorFromTo)(Sub(f) f.UpDownTo.Value = 3)
        Main.ComboExtractRange.SelectedIndex = 4
        Main.ComboExtractChoose2.SelectedIndex = 0
        Main.ListFiles.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "top").Checked = True
        Run(Main, Main.LinkExtractTo)
        Assert.Contains("top/new_d.txt", Files(Folder))
        Assert.Contains("top/new_a.txt", Files(Folder))
        Assert.Contains("top/in/deep/d.txt", Files(Folder))
        Main.Close()
    End Sub

    <Fact>
    Public Sub ClassifyCopiesIntoGroupsAfterThePreview()
        Dim Folder As String = MakeFolder("a1.txt", "b2.txt", "c.log")
        Dim Main As FormMain = Open(Folder)
        Dim Rule As ComboList = Main.ComboListClassify
        Main.ComboClassifyAction.SelectedIndex = 1
        ' Rule 9 of the filter box opens the regex dialog. "txt$" lets a1.txt and b2.txt through
        ' and leaves c.log out.
        OnDialog(Of FormRegex)(Sub(f)
                                   f.TextRegex.Text = "txt$"
                                   f.ButtonOK.PerformClick()
                               End Sub)
        Rule.Lines(0)(0).SelectedIndex = 9
        Rule.Lines(1)(0).Text = "texts"
        Dim Preview As String = Nothing
        ' The preview dialog is read before it is confirmed. Its file count must say 2.
        OnDialog(Of FormClassifyInf)(Sub(f)
                                         Preview = f.LabelFileCount.Text
                                         f.ButtonOK.PerformClick()
                                     End Sub)
        Run(Main, Main.LinkClassify)
        Assert.Equal("2", Preview)
        Assert.Equal({"a1.txt", "b2.txt", "c.log", "texts", "texts/a1.txt", "texts/b2.txt"}, Files(Folder))
        Main.Close()
    End Sub
End Class
