''' <summary>
''' The rules, branches and error paths that the jobs rest on, each through the dialog or the part
''' of the program that uses it.
''' </summary>
Public Class RuleTests
    ''' <summary>
    ''' Sets the tick rule of 通配修改 to Rule on part Part, answering its dialog with Act, and ticks.
    ''' </summary>
    Private Shared Function TickBy(Of T As Form)(ByVal Main As FormMain, ByVal Part As Integer, ByVal Rule As Integer, ByVal Act As Action(Of T)) As String()
        ' TickBy first resets box 1 to 0 so that picking Rule always raises a change and opens
        ' dialog T. It waits until the box holds its Tag and T has closed, ticks everything, runs
        ' the rule, and returns the names left ticked.
        Dim Line As ComboLine = Main.ComboListCommon.Lines(0)
        Line(0).SelectedIndex = Part
        Line(1).SelectedIndex = 0
        OnDialog(Act)
        Line(1).SelectedIndex = Rule
        WaitFor(Function() Line(1).Tag IsNot Nothing AndAlso Application.OpenForms.OfType(Of T).Count = 0)
        Click(Main.LinkAll)
        Run(Main, Main.LinkChooseCommon)
        Return Ticked(Main)
    End Function

    <Fact>
    Public Sub LetterAndNumberRangesTickAndAreKept()
        Dim Main As FormMain = Open(MakeFolder("a1.txt", "b22.txt", "x9.txt"))
        ' FormScopeLetter opens from inside FormIncludeChoose once entry 3 is picked, so its
        ' answer, b to c, is registered before TickBy starts.
        OnDialog(Of FormScopeLetter)(Sub(f)
                                         f.ComboFrom.SelectedItem = "b"c
                                         f.ComboTo.SelectedItem = "c"c
                                     End Sub)
        Assert.Equal({"b22.txt"}, TickBy(Of FormIncludeChoose)(Main, 1, 1, Sub(f) f.ComboListChoose.Lines(0)(0).SelectedIndex = 3))
        Dim Kept As String = Nothing
        ' Reopening the include dialog shows the saved letter range as the text of its first box,
        ' so the choice is kept between openings.
        OnDialog(Of FormIncludeChoose)(Sub(f) Kept = f.ComboListChoose.Lines(0)(0).Text)
        Main.ComboListCommon.Lines(0)(1).SelectedIndex = 0
        Main.ComboListCommon.Lines(0)(1).SelectedIndex = 1
        Assert.Equal("字母（b到c）", Kept)
        ' With numbers 20 to 30, only the 22 in b22 lies in range; 1 and 9 fall below it.
        OnDialog(Of FormScopeNum)(Sub(f)
                                      f.UpDownFrom.Value = 20
                                      f.UpDownTo.Value = 30
                                  End Sub)
        Assert.Equal({"b22.txt"}, TickBy(Of FormIncludeChoose)(Main, 1, 3, Sub(f) f.ComboListChoose.Lines(0)(0).SelectedIndex = 4))
        ' Range builds a FormScopeNum answer for any From and To, so one include dialog can answer
        ' two range dialogs.
        Dim Range As Func(Of Integer, Integer, Action(Of FormScopeNum)) = Function(From, [To]) Sub(f)
                                                                                                f.UpDownFrom.Value = From
                                                                                                f.UpDownTo.Value = [To]
                                                                                            End Sub
        ' Each range answer is registered just before the pick that opens its dialog. The first
        ' box gets 1 to 9 and the added box gets 0 to 50. a1 and x9 are ticked, but not b22: 22
        ' lies outside 1 to 9.
        Assert.Equal({"a1.txt", "x9.txt"}, TickBy(Of FormIncludeChoose)(Main, 1, 1, Sub(f)
                                                                                        OnDialog(Range(1, 9))
                                                                                        f.ComboListChoose.Lines(0)(0).SelectedIndex = 4
                                                                                        OnDialog(Range(0, 50))
                                                                                        f.ComboListChoose.Lines(0).AddCombo(-1).SelectedIndex = 4
                                                                                    End Sub))
        Main.Close()
    End Sub

    <Fact>
    Public Sub SizeAndDateRulesReadTheDisk()
        ' The files are made so that their sizes match their name lengths: a.txt is 5 bytes,
        ' bbbbb.txt 9 and cccccccccc.txt 14.
        Dim Folder As String = MakeFolder("a.txt", "bbbbb.txt", "cccccccccc.txt")
        File.SetLastWriteTime(Path.Combine(Folder, "a.txt"), New Date(2001, 5, 1))
        Dim Main As FormMain = Open(Folder)
        ' The size range 6 to 9 keeps only bbbbb.txt. 5 is below it and 14 above.
        Assert.Equal({"bbbbb.txt"}, TickBy(Of FormScopeFileLength)(Main, 0, 11, Sub(f)
                                                                                     TypeNumber(f.UpDownFrom, "6")
                                                                                     f.UpDownTo.Value = 9
                                                                                 End Sub))
        ' Date kind 1 with the range from 1 Jan 2001 to 1 May 2001 ticks a.txt, whose last-write
        ' time is set to exactly the range's end. So the end is inclusive.
        Assert.Equal({"a.txt"}, TickBy(Of FormScopeDate)(Main, 0, 12, Sub(f)
                                                                          f.ComboType.SelectedIndex = 1
                                                                          f.DateFrom.Value = New Date(2001, 1, 1)
                                                                          f.DateTo.Value = New Date(2001, 5, 1)
                                                                      End Sub))
        Dim Kept As Integer
        ' Reopening the date dialog must show kind 1 again.
        OnDialog(Of FormScopeDate)(Sub(f) Kept = f.ComboType.SelectedIndex)
        Main.ComboListCommon.Lines(0)(1).SelectedIndex = 0
        Main.ComboListCommon.Lines(0)(1).SelectedIndex = 12
        Assert.Equal(1, Kept)
        Main.Close()
    End Sub

    <Fact>
    Public Sub FormatRuleTakesANumberRangeFromItsDialog()
        ' The format is a pick of entry 1 followed by a number from 10 to 30. Only b22.txt passes:
        ' a1 fails the range, and c25x does not fit because of its trailing x.
        Dim Main As FormMain = Open(MakeFolder("b22.txt", "a1.txt", "bb22.txt", "c25x.txt"))
        OnDialog(Of FormScopeNum)(Sub(f)
                                      f.UpDownFrom.Value = 10
                                      f.UpDownTo.Value = 30
                                  End Sub)
        Dim Ticks As String() = TickBy(Of FormFormat)(Main, 1, 8, Sub(f)
                                                                      Pick(f.ComboListFormat.Lines(0)(0), 1)
                                                                      Pick(f.ComboListFormat.Lines(0).AddCombo(-1), 4)
                                                                  End Sub)
        Assert.Equal({"b22.txt"}, Ticks)
        Main.Close()
    End Sub

    <Fact>
    Public Sub FormatContainsTriesEveryStartAndStaysInsideTheName()
        Dim Main As FormMain = Open(MakeFolder("ab1.txt", "k2w.txt", "k2wxy.txt"))
        ' Rule 7 looks for the format anywhere inside the name, so all three names pass the first
        ' format.
        Assert.Equal({"ab1.txt", "k2w.txt", "k2wxy.txt"}, TickBy(Of FormFormat)(Main, 1, 7, Sub(f)
                                                                                                 Pick(f.ComboListFormat.Lines(0)(0), 1)
                                                                                                 Pick(f.ComboListFormat.Lines(0).AddCombo(-1), 2)
                                                                                             End Sub))
        ' A three-character segment after the digit fits only in k2wxy. In k2w just "w" follows
        ' the 2, and the match may not run past the name's end.
        OnDialog(Of FormStrLength)(Sub(f) f.UpDownNum.Value = 3)
        Assert.Equal({"k2wxy.txt"}, TickBy(Of FormFormat)(Main, 1, 7, Sub(f)
                                                                          Pick(f.ComboListFormat.Lines(0)(0), 2)
                                                                          Pick(f.ComboListFormat.Lines(0)(1), 5)
                                                                      End Sub))
        Main.Close()
    End Sub

    <Fact>
    Public Sub ARegexLeftEmptyOrWrongKeepsTheSavedOne()
        Dim Main As FormMain = Open(MakeFolder("a.txt", "b.log"))
        Dim Box As ComboBox = Main.ComboListCommon.Lines(0)(1)
        Assert.Equal({"a.txt"}, TickBy(Of FormRegex)(Main, 0, 9, Sub(f)
                                                                     f.TextRegex.Text = "txt$"
                                                                     f.ButtonOK.PerformClick()
                                                                 End Sub))
        ' An empty pattern and the invalid pattern "(" are both refused. The warning is answered
        ' Yes from inside the dialog, right before OK, because clicking OK is what shows it.
        For Each Pattern As String In {"", "("}
            OnDialog(Of FormRegex)(Sub(f)
                                       f.TextRegex.Text = Pattern
                                       OnMessage(DialogResult.Yes)
                                       f.ButtonOK.PerformClick()
                                   End Sub)
            Box.SelectedIndex = 0
            Box.SelectedIndex = 9
            WaitFor(Function() Application.OpenForms.OfType(Of FormRegex).Count = 0)
            ' After a refused pattern, the box goes back to 0 and its Tag keeps the last good
            ' pattern, "txt$".
            Assert.Equal(0, Box.SelectedIndex)
            Assert.Equal("txt$", DirectCast(Box.Tag, ChooseData).Data)
        Next
        Main.Close()
    End Sub

    <Fact>
    Public Sub AnEmptyExtensionMatchesNoGroup()
        Dim Main As FormMain = Open(MakeFolder("readme", "a.txt"))
        Dim Txt As Action(Of FormIncludeChoose) = Sub(f) f.ComboListChoose.Lines(0)(0).Text = "txt"
        ' On the extension part, rule 3 with "txt" ticks a.txt. Rule 6 with the same choice ticks
        ' only readme, whose empty extension matches no group.
        Assert.Equal({"a.txt"}, TickBy(Main, 2, 3, Txt))
        Assert.Equal({"readme"}, TickBy(Main, 2, 6, Txt))
        Main.Close()
    End Sub

    <Fact>
    Public Sub IncludeDialogAddsAndRemovesLinesButKeepsOne()
        Dim Main As FormMain = Open(MakeFolder("a.txt"))
        Dim Counts As New List(Of Integer)
        OnDialog(Of FormIncludeChoose)(
            Sub(f)
                Dim Lines As ComboLinesCollection = f.ComboListChoose.Lines
                Lines(0)(0).SelectedIndex = 0
                ' "+" adds a second line, which makes the first count 2.
                f.ComboListChoose.Controls.OfType(Of Button).First(Function(b) b.Text = "+").PerformClick()
                Counts.Add(Lines.Count)
                Lines(1)(0).SelectedIndex = 2
                ' The "-" buttons are copied into an array first because each click changes the
                ' controls being looped over. After all of them, one line remains.
                For Each Minus As Button In f.ComboListChoose.Controls.OfType(Of Button).Where(Function(b) b.Text = "-").ToArray
                    Minus.PerformClick()
                Next
                Counts.Add(Lines.Count)
                ' Removing the only box of the last line still leaves one box.
                Lines(0).RemoveCombo(0)
                Counts.Add(Lines(0).ComboCount)
            End Sub)
        ' The handler above runs when this pick opens FormIncludeChoose.
        Main.ComboListCommon.Lines(0)(1).SelectedIndex = 1
        Assert.Equal({2, 1, 1}, Counts)
        Main.Close()
    End Sub

    <Fact>
    Public Sub ReplaceLettersAndChineseWithTheirConversions()
        Dim Main As FormMain = Open(MakeFolder("aB汉.txt"))
        Dim Rule As ComboList = Main.ComboListReplace
        Rule.Lines(0)(0).SelectedIndex = 1
        Pick(Rule.Lines(0)(1), 1)
        Dim Cases As New List(Of String)
        ' Each run starts from the name the previous run left in the list. So the results chain:
        ' "aB汉" becomes upper case "AB汉", then lower case "ab汉", and swapping case on that gives
        ' "AB汉" again.
        For Each Kind As Integer In {1, 2, 3}
            Pick(Rule.Lines(1)(0), Kind)
            Run(Main, Main.LinkReplaceReplace)
            Cases.Add(Main.ListFiles.Items(0).Text)
        Next
        ' With the other target picked, kind 2 turns 汉 into 漢 and kind 3 turns it back, while the
        ' letters stay as they were.
        Pick(Rule.Lines(0)(1), 0)
        Pick(Rule.Lines(1)(0), 2)
        Run(Main, Main.LinkReplaceReplace)
        Cases.Add(Main.ListFiles.Items(0).Text)
        Pick(Rule.Lines(1)(0), 3)
        Run(Main, Main.LinkReplaceReplace)
        Cases.Add(Main.ListFiles.Items(0).Text)
        Assert.Equal({"AB汉.txt", "ab汉.txt", "AB汉.txt", "AB漢.txt", "AB汉.txt"}, Cases)
        Main.Close()
    End Sub

    <Fact>
    Public Sub ReplaceInsideLetterAndNumberRanges()
        Dim Main As FormMain = Open(MakeFolder("abcd05x22y40.txt"))
        Dim Rule As ComboList = Main.ComboListReplace
        Rule.Lines(0)(0).SelectedIndex = 1
        ' Letters b to c with upper case turn "abcd" into "aBCd", leaving a and d alone.
        OnDialog(Of FormScopeLetter)(Sub(f)
                                         f.ComboFrom.SelectedItem = "b"c
                                         f.ComboTo.SelectedItem = "c"c
                                     End Sub)
        Pick(Rule.Lines(0)(1), 3)
        Pick(Rule.Lines(1)(0), 1)
        Run(Main, Main.LinkReplaceReplace)
        Assert.Equal("aBCd05x22y40.txt", Main.ListFiles.Items(0).Text)
        ' The numbers 10 to 30 pick only 22, since 05 and 40 lie outside. FormComplement pads 22
        ' to four characters with "0", giving 0022.
        OnDialog(Of FormScopeNum)(Sub(f)
                                      f.UpDownFrom.Value = 10
                                      f.UpDownTo.Value = 30
                                  End Sub)
        Pick(Rule.Lines(0)(1), 4)
        OnDialog(Of FormComplement)(Sub(f)
                                        TypeNumber(f.UpDownLength, "4")
                                        f.TextFillStr.Text = "0"
                                        f.ButtonOk.PerformClick()
                                    End Sub)
        Pick(Rule.Lines(1)(0), 2)
        Run(Main, Main.LinkReplaceReplace)
        Assert.Equal("aBCd05x0022y40.txt", Main.ListFiles.Items(0).Text)
        Main.Close()
    End Sub

    <Fact>
    Public Sub SwapCaseLeavesWhatIsNoLetter()
        Dim Main As FormMain = Open(MakeFolder("a_B.txt"))
        Dim Rule As ComboList = Main.ComboListReplace
        Rule.Lines(0)(0).SelectedIndex = 1
        ' The range A to z also covers "_", whose code 95 lies between 'Z' at 90 and 'a' at 97.
        ' Swapping case must still leave it as it is and change only a and B.
        OnDialog(Of FormScopeLetter)(Sub(f)
                                         f.ComboFrom.SelectedItem = "A"c
                                         f.ComboTo.SelectedItem = "z"c
                                     End Sub)
        Pick(Rule.Lines(0)(1), 3)
        Pick(Rule.Lines(1)(0), 3)
        Run(Main, Main.LinkReplaceReplace)
        Assert.Equal("A_b.txt", Main.ListFiles.Items(0).Text)
        Main.Close()
    End Sub

    <Fact>
    Public Sub FormatReplaceRebuildsTheMatchedPart()
        ' The name part "x漢7" is matched by a format, and the replacement line rebuilds the match:
        ' the digit, then "-", then the character in converted form, giving "x7-汉".
        Dim Main As FormMain = Open(MakeFolder("x漢7.txt"))
        Dim Rule As ComboList = Main.ComboListReplace
        Rule.Lines(0)(0).SelectedIndex = 1
        Pick(Rule.Lines(0)(1), 5)
        Pick(Rule.Lines(1)(0), 0)
        Rule.Lines(1).AddCombo(-1)
        Pick(Rule.Lines(1)(1), 2)
        Pick(Rule.Lines(2)(0), 5)
        Type(Rule.Lines(2).AddCombo(-1), "-")
        Pick(Rule.Lines(2).AddCombo(-1), 1)
        Run(Main, Main.LinkReplaceReplace)
        Assert.Equal("x7-汉.txt", Main.ListFiles.Items(0).Text)
        Main.Close()
    End Sub

    <Fact>
    Public Sub FormatReplacePadsAnyContentOfALaterGroup()
        ' FormComplement, opened from the format's later group, pads that group's content with
        ' "_". In "a1bc" this puts "__" between the digit and "bc".
        Dim Main As FormMain = Open(MakeFolder("a1bc.txt"))
        Dim Rule As ComboList = Main.ComboListReplace
        Pick(Rule.Lines(0)(1), 5)
        Pick(Rule.Lines(1)(0), 2)
        Rule.Lines(1).AddCombo(-1)
        Pick(Rule.Lines(1)(1), 6)
        Pick(Rule.Lines(2)(0), 0)
        OnDialog(Of FormComplement)(Sub(f)
                                        TypeNumber(f.UpDownLength, "8")
                                        f.TextFillStr.Text = "_"
                                        f.ButtonOk.PerformClick()
                                    End Sub)
        Pick(Rule.Lines(2).AddCombo(-1), 5)
        Run(Main, Main.LinkReplaceReplace)
        Assert.Equal("a1__bc.txt", Main.ListFiles.Items(0).Text)
        Main.Close()
    End Sub

    <Fact>
    Public Sub FormatContainsRetriesOneCharacterAfterAFailedStart()
        ' A letter followed by a digit is searched for. When a start fails, the search moves on by
        ' one character, so "file7" matches at "e7" and becomes "filE7". "none" has no digit and
        ' keeps its name.
        Dim Main As FormMain = Open(MakeFolder("x9.txt", "file7.txt", "ab7.dat", "none.txt"))
        Dim Rule As ComboList = Main.ComboListReplace
        Pick(Rule.Lines(0)(1), 5)
        Pick(Rule.Lines(1)(0), 1)
        Rule.Lines(1).AddCombo(-1)
        Pick(Rule.Lines(1)(1), 2)
        Pick(Rule.Lines(2)(0), 1)
        Pick(Rule.Lines(2).AddCombo(-1), 5)
        Run(Main, Main.LinkReplaceReplace)
        Assert.Equal({"X9.txt", "aB7.dat", "filE7.txt", "none.txt"}, Names(Main.ListFiles))
        Main.Close()
    End Sub

    <Fact>
    Public Sub FormatContainsKeepsANameTheLastSegmentRunsPast()
        ' The last segment needs three characters. k2wxy has "wxy" after its 2 and is rebuilt as
        ' "kwxy-2", while "v9" has nothing after its 9 and stays.
        Dim Main As FormMain = Open(MakeFolder("k2wxy.txt", "v9.c"))
        Dim Rule As ComboList = Main.ComboListReplace
        Pick(Rule.Lines(0)(1), 5)
        Pick(Rule.Lines(1)(0), 2)
        Rule.Lines(1).AddCombo(-1)
        OnDialog(Of FormStrLength)(Sub(f) f.UpDownNum.Value = 3)
        Pick(Rule.Lines(1)(1), 5)
        Pick(Rule.Lines(2)(0), 4)
        Type(Rule.Lines(2).AddCombo(-1), "-")
        Pick(Rule.Lines(2).AddCombo(-1), 0)
        Run(Main, Main.LinkReplaceReplace)
        Assert.Equal({"kwxy-2.txt", "v9.c"}, Names(Main.ListFiles))
        Main.Close()
    End Sub

    <Fact>
    Public Sub FormatFitsKeepsANameWhoseNumberRangeDoesNotFit()
        ' Rule 6 needs the whole part to fit a number from 1 to 9 followed by one more segment.
        ' Only "6c" fits, becoming "6C". "x5a" starts with a letter and "ab7" ends on the number.
        Dim Main As FormMain = Open(MakeFolder("6c.txt", "x5a.txt", "ab7.txt"))
        Dim Rule As ComboList = Main.ComboListReplace
        Rule.Lines(0)(0).SelectedIndex = 1
        Pick(Rule.Lines(0)(1), 6)
        OnDialog(Of FormScopeNum)(Sub(f)
                                      f.UpDownFrom.Value = 1
                                      f.UpDownTo.Value = 9
                                  End Sub)
        Pick(Rule.Lines(1)(0), 4)
        Rule.Lines(1).AddCombo(-1)
        Pick(Rule.Lines(1)(1), 1)
        Pick(Rule.Lines(2)(0), 0)
        Pick(Rule.Lines(2).AddCombo(-1), 5)
        Run(Main, Main.LinkReplaceReplace)
        Assert.Equal({"6C.txt", "ab7.txt", "x5a.txt"}, Names(Main.ListFiles))
        Main.Close()
    End Sub

    <Fact>
    Public Sub AnEmptyExtensionStaysAsItIs()
        ' With the extension part and numbers 1 to 9 padded to 2 with "0", "mp4" becomes "mp04".
        ' "readme" has no extension and is left unchanged.
        Dim Main As FormMain = Open(MakeFolder("d.mp4", "readme"))
        Dim Rule As ComboList = Main.ComboListReplace
        Rule.Lines(0)(0).SelectedIndex = 2
        OnDialog(Of FormScopeNum)(Sub(f)
                                      f.UpDownFrom.Value = 1
                                      f.UpDownTo.Value = 9
                                  End Sub)
        Pick(Rule.Lines(0)(1), 4)
        OnDialog(Of FormComplement)(Sub(f)
                                        TypeNumber(f.UpDownLength, "2")
                                        f.TextFillStr.Text = "0"
                                        f.ButtonOk.PerformClick()
                                    End Sub)
        Pick(Rule.Lines(1)(0), 2)
        Run(Main, Main.LinkReplaceReplace)
        Assert.Equal({"d.mp04", "readme"}, Names(Main.ListFiles))
        ' The fit rule on the same part also leaves both names unchanged.
        Pick(Rule.Lines(0)(1), 6)
        Pick(Rule.Lines(1)(0), 2)
        Pick(Rule.Lines(2)(0), 0)
        Run(Main, Main.LinkReplaceReplace)
        Assert.Equal({"d.mp04", "readme"}, Names(Main.ListFiles))
        Main.Close()
    End Sub

    <Fact>
    Public Sub AWrongFormulaShowsTheCompilersMessage()
        Dim Main As FormMain = Open(MakeFolder("a1.txt"))
        Dim Rule As ComboList = Main.ComboListReplace
        Pick(Rule.Lines(0)(1), 2)
        Dim Said As New List(Of String)
        ' Both formulas are refused. Each warning is answered from inside the dialog before OK
        ' shows it, and afterwards the box goes back to 0.
        For Each Formula As String In {"Math.Sqr(x)", "x : x = 1"}
            OnDialog(Of FormMath)(Sub(f)
                                      f.TextFormula.Text = Formula
                                      OnMessage(DialogResult.Yes, Said)
                                      f.ButtonOK.PerformClick()
                                  End Sub)
            Pick(Rule.Lines(1)(0), 1)
            Assert.Equal(0, Rule.Lines(1)(0).SelectedIndex)
        Next
        ' The first message carries the VB compiler's own text. The second is the program's
        ' warning for a formula with more than one statement.
        Assert.Contains("'Sqr' is not a member", Said(0))
        Assert.Contains("只能含有", Said(1))
        Assert.ThrowsAny(Of Exception)(Function() New CodeBlocks("x : x = 1", 1))
        ' A formula the compiler accepts makes TryCompile return an empty string, here one with
        ' Mod and integer division.
        Assert.Equal("", CodeBlocks.TryCompile("Math.Max(x, 2) Mod 3 + x \ 2", 0))
        Main.Close()
    End Sub

    <Fact>
    Public Sub CharacterRangeCutsTheNameByAFormula()
        ' The expected results fit 1-based positions: the range runs from position 2 to the
        ' position of "." minus 1. In "abc.txt" the dot is at 4, so the range is 2 to 3, giving
        ' "bc".
        Dim Range As ChooseData() = {New ChooseData With {.Index = 0, .Data = 2},
                                     New ChooseData With {.Index = 4, .Data = New Object() {New ChooseData With {.Index = -1, .Data = "."}, "x-1"}}}
        Dim Extract As New StrExtract(Range)
        Assert.Equal("bc", Extract.DoExtractStr("abc.txt"))
        ' "abc" has no dot, so the extracted text is empty.
        Assert.Equal("", Extract.DoExtractStr("abc"))
        ' Index 2 with "x-4" counts from the length: 7 - 4 = 3 for "abc.txt", giving the range 2
        ' to 3.
        Range(1) = New ChooseData With {.Index = 2, .Data = "x-4"}
        Assert.Equal({2, 3}, New StrExtract(Range).GetExtractRange("abc.txt"))
    End Sub

    <Fact>
    Public Sub PathsAreCutAtEitherSeparator()
        ' GetP returns what lies before the last separator and GetM what follows it, with "/" as
        ' the default separator.
        Assert.Equal({"/tmp/d", "a.txt"}, {GetP("/tmp/d/a.txt"), GetM("/tmp/d/a.txt")})
        Assert.Equal({"C:\d", "a.txt"}, {GetP("C:\d\a.txt", "\"), GetM("C:\d\a.txt", "\")})
        Assert.Equal({"a/b", "c"}, {GetP("a/b.c", "."), GetM("a/b.c", ".")})
        ' With no separator, the whole text goes to GetP and GetM is empty.
        Assert.Equal({"name", ""}, {GetP("name"), GetM("name")})
    End Sub

    <Fact>
    Public Sub ExtractTakesFoldersOrEverythingOfALevel()
        Dim Folder As String = MakeFolder("top/a.txt", "top/in/b.txt", "top/in/deep/c.txt")
        Dim Main As FormMain = Open(Folder)
        Main.RadioFolder.Checked = True
        WaitIdle(Main)
        ' Action 1 copies, so everything under "top" stays, and the checks only look at what lands
        ' beside it.
        Main.ComboExtractAction.SelectedIndex = 1
        OnDialog(Of FormFloorPos)(Sub(f) f.UpDownNum.Value = 2)
        ' Range 2 takes only the folders at level 2 (top/in/deep), along with their contents.
        Main.ComboExtractRange.SelectedIndex = 2
        Run(Main, Main.LinkExtractTo)
        Assert.Equal({"deep", "deep/c.txt"}, Files(Folder).Where(Function(f) Not f.StartsWith("top")))
        Directory.Delete(Path.Combine(Folder, "deep"), True)
        OnDialog(Of FormFloorPos)(Sub(f) f.UpDownNum.Value = 2)
        ' Range 3 takes everything at level 2: the file b.txt and the folder deep.
        Main.ComboExtractRange.SelectedIndex = 3
        Run(Main, Main.LinkExtractTo)
        Assert.Equal({"b.txt", "deep", "deep/c.txt"}, Files(Folder).Where(Function(f) Not f.StartsWith("top")))
        Directory.Delete(Path.Combine(Folder, "deep"), True)
        File.Delete(Path.Combine(Folder, "b.txt"))
        ' Range 0 takes every file, whatever its level.
        Main.ComboExtractRange.SelectedIndex = 0
        Run(Main, Main.LinkExtractTo)
        Assert.Equal({"a.txt", "b.txt", "c.txt"}, Files(Folder).Where(Function(f) Not f.StartsWith("top")))
        Dim Kept As Decimal
        ' Reopening the level dialog shows the 2 given before.
        OnDialog(Of FormFloorPos)(Sub(f) Kept = f.UpDownNum.Value)
        Main.ComboExtractRange.SelectedIndex = 3
        Assert.Equal(2, Kept)
        Main.Close()
    End Sub

    <Fact>
    Public Sub ExtractFoldersOfALevelByACharacterRange()
        Dim Folder As String = MakeFolder("top/in1/a.txt", "top/xin/b.txt")
        Dim Main As FormMain = Open(Folder)
        Main.RadioFolder.Checked = True
        WaitIdle(Main)
        ' At level 1 the folders are in1 and xin. The first two characters, "in" and "xi", are
        ' matched against "in", so only in1 is moved out of top.
        OnDialog(Of FormFloorPos)(Sub(f) f.UpDownNum.Value = 1)
        Main.ComboExtractRange.SelectedIndex = 2
        OnDialog(Of FormScopeStr)(Sub(f)
                                      f.ComboTo.SelectedIndex = 0
                                      f.UpDownTo.Value = 2
                                  End Sub)
        Main.ComboExtractChoose1.SelectedIndex = 1
        OnDialog(Of FormIncludeChoose)(Sub(f) f.ComboListChoose.Lines(0)(0).Text = "in")
        Main.ComboExtractChoose2.SelectedIndex = 1
        Run(Main, Main.LinkExtractTo)
        Assert.Equal({"in1", "in1/a.txt", "top", "top/xin", "top/xin/b.txt"}, Files(Folder))
        Main.Close()
    End Sub

    <Fact>
    Public Sub ExtractAsksOnAClashAndCanStopOrGoOnForAll()
        Dim Folder As String = MakeFolder("a.txt", "b.txt", "top/a.txt", "top/b.txt", "top/s/x.txt")
        Dim Main As FormMain = Open(Folder)
        Main.RadioFolder.Checked = True
        WaitIdle(Main)
        ' Everything at level 1 is extracted. top/a.txt and top/b.txt clash with the a.txt and
        ' b.txt already in Folder.
        OnDialog(Of FormFloorPos)(Sub(f) f.UpDownNum.Value = 1)
        Main.ComboExtractRange.SelectedIndex = 3
        Dim Asked As Integer
        OnDialog(Of FormIOError)(Sub(f)
                                     Asked += 1
                                     f.ButtonCancel.PerformClick()
                                 End Sub)
        ' Cancel at the first clash stops the run, so s has not moved yet.
        Run(Main, Main.LinkExtractTo)
        Assert.Contains("top/s/x.txt", Files(Folder))
        OnDialog(Of FormIOError)(Sub(f)
                                     Asked += 1
                                     f.ButtonOkAll.PerformClick()
                                 End Sub)
        Run(Main, Main.LinkExtractTo)
        Assert.Equal(2, Asked)
        Assert.Equal({"a.txt", "b.txt", "s", "s/x.txt", "top", "top/a.txt", "top/b.txt"}, Files(Folder))
        Main.Close()
    End Sub

    <Fact>
    Public Sub ClassifyGoesOnForAllAfterAnError()
        ' The copy into group g clashes on a.txt and b.txt, which already exist there.
        Dim Folder As String = MakeFolder("a.txt", "b.txt", "c.txt", "g/a.txt", "g/b.txt")
        Dim Main As FormMain = Open(Folder)
        Main.ComboClassifyAction.SelectedIndex = 1
        Type(Main.ComboListClassify.Lines(1)(0), "g")
        Dim Shown As New List(Of Form)
        OnDialog(Of FormClassifyInf)(Sub(f)
                                         Shown.Add(f)
                                         f.ButtonOK.PerformClick()
                                     End Sub)
        OnDialog(Of FormIOError)(Sub(f)
                                     Shown.Add(f)
                                     f.ButtonOkAll.PerformClick()
                                 End Sub)
        Run(Main, Main.LinkClassify)
        ' The preview plus a single error dialog make two. After OkAll, the second clash is not
        ' asked about, and c.txt still reaches g.
        Assert.Equal(2, Shown.Count)
        Assert.Contains("g/c.txt", Files(Folder))
        Assert.True(Shown.All(Function(f) f.IsDisposed))
        Main.Close()
    End Sub

    <Fact>
    Public Sub SmartClassifyGroupsByNameLength()
        ' The name lengths, extension included, are 5, 5, 6, 7, 8 and 36. The smart grouping puts
        ' 5 to 8 in one group and 36 alone.
        Dim Folder As String = MakeFolder("a.txt", "b.txt", "ab.txt", "abc.txt", "abcd.txt", "abcdefghijklmnopqrstuvwxyzabcdef.txt")
        Dim Main As FormMain = Open(Folder)
        Main.ComboClassifyType2.SelectedIndex = 4
        Dim Name As ComboLine = Main.ComboListClassify.Lines(1)
        ' The group name is built as first value, "-", last value, which gives "5-8".
        Name(0).SelectedIndex = 0
        Type(Name.AddCombo(-1), "-")
        Name.AddCombo(1)
        Dim Groups As String() = Nothing
        OnDialog(Of FormClassifyInf)(Sub(f)
                                         Groups = f.TreeInf.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray
                                         f.ButtonOK.PerformClick()
                                     End Sub)
        Run(Main, Main.LinkClassify)
        Assert.Equal({"5-8", "36-36"}, Groups)
        Assert.Contains("5-8/abcd.txt", Files(Folder))
        Assert.Contains("5-8/b.txt", Files(Folder))
        Main.Close()
    End Sub

    <Fact>
    Public Sub SmartClassifyGroupsBySizeAndDate()
        Dim Folder As String = MakeFolder("a.txt", "e.txt", "bb.txt", "ccc.txt", "dddd.txt", "abcdefghijklmnopqrstuvwxyzabcdef.txt")
        For Each Entry As String In Directory.GetFiles(Folder)
            Dim Length As Integer = Path.GetFileName(Entry).Length
            ' The dates follow the name length: each name of up to 8 characters gets 1 January
            ' 2001 plus length minus 5 days, and the 36-character name gets 2010.
            File.SetLastWriteTime(Entry, If(Length > 8, New Date(2010, 1, 1), New Date(2001, 1, Length - 4)))
        Next
        Dim Main As FormMain = Open(Folder)
        Dim Groups As New List(Of String)
        ' Confirm records the top-level group names of the preview and cancels it, so nothing is
        ' written and the next run sees the same files.
        Dim Confirm As Action = Sub() OnDialog(Of FormClassifyInf)(Sub(f)
                                                                        Groups.AddRange(f.TreeInf.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                                                                        f.ButtonCancel.PerformClick()
                                                                    End Sub)
        Main.ComboClassifyType2.SelectedIndex = 3
        Dim Name As ComboLine = Main.ComboListClassify.Lines(1)
        Name(0).SelectedIndex = 0
        Type(Name.AddCombo(-1), "-")
        Name.AddCombo(1)
        Confirm()
        Run(Main, Main.LinkClassify)
        ' Ticking only the two 5-character names gives the single group "5B-5B".
        For Each Item As ListViewItem In Main.ListFiles.Items
            Item.Checked = Item.Text.Length = 5
        Next
        Confirm()
        Run(Main, Main.LinkClassify)
        Click(Main.LinkAll)
        Main.ComboClassifyType2.SelectedIndex = 2
        Main.ComboListClassify.Lines(0)(0).SelectedIndex = 1
        ' Each added date box opens FormChooseDateFormat with "yyyy". Removing the old first box
        ' and inserting "-" gives the name year-from, "-", year-to.
        For Each Part As Integer In {0, 1}
            OnDialog(Of FormChooseDateFormat)(Sub(f) f.TextFormat.Text = "yyyy")
            Name.AddCombo(Part)
        Next
        Name.RemoveCombo(0)
        Name.InsertCombo(1, -1).Text = "-"
        Confirm()
        Run(Main, Main.LinkClassify)
        Assert.Equal({"5B-8B", "36B-36B", "5B-5B", "2001-2001", "2010-2010"}, Groups)
        Main.Close()
    End Sub

    <Fact>
    Public Sub DateClassifyKeepsTimesWithinASecondInOneGroup()
        Dim Folder As String = MakeFolder("a.txt", "b.txt", "c.txt")
        ' Tenths 1, 4 and 7 give 10:00:00.100, .400 and .700. All three fall inside one second and
        ' so into one group.
        Dim Tenths As Integer = 1
        For Each Entry As String In Directory.GetFiles(Folder)
            File.SetLastWriteTime(Entry, New Date(2021, 5, 5, 10, 0, 0).AddMilliseconds(100 * Tenths))
            Tenths += 3
        Next
        Dim Main As FormMain = Open(Folder)
        Main.ComboClassifyType2.SelectedIndex = 2
        Main.ComboListClassify.Lines(0)(0).SelectedIndex = 1
        Dim Name As ComboLine = Main.ComboListClassify.Lines(1)
        OnDialog(Of FormChooseDateFormat)(Sub(f) f.TextFormat.Text = "yyyyMMdd")
        Name.AddCombo(0)
        Name.RemoveCombo(0)
        OnDialog(Of FormClassifyInf)(Sub(f) f.ButtonOK.PerformClick())
        Run(Main, Main.LinkClassify)
        Assert.Equal({"20210505", "20210505/a.txt", "20210505/b.txt", "20210505/c.txt"}, Files(Folder))
        ' With nothing ticked, another run must leave the four entries unchanged.
        For Each Item As ListViewItem In Main.ListFiles.Items
            Item.Checked = False
        Next
        Run(Main, Main.LinkClassify)
        Assert.Equal(4, Files(Folder).Length)
        Main.Close()
    End Sub

    <Fact>
    Public Sub FilterClassifyRunsTheRuleTheBoxShows()
        Dim Folder As String = MakeFolder("a.txt", "b.txt")
        Dim Main As FormMain = Open(Folder)
        Dim Rule As ComboList = Main.ComboListClassify
        OnDialog(Of FormIncludeChoose)(Sub(f) f.ComboListChoose.Lines(0)(0).Text = "zzz")
        ' Filter entry 1 is given "zzz" and then the box is set back to 0. The run must use entry
        ' 0, which moves both files into G.
        Rule.Lines(0)(0).SelectedIndex = 1
        WaitFor(Function() Rule.Lines(0)(0).Tag IsNot Nothing AndAlso Application.OpenForms.OfType(Of FormIncludeChoose).Count = 0)
        Rule.Lines(0)(0).SelectedIndex = 0
        Rule.Lines(1)(0).Text = "G"
        OnDialog(Of FormClassifyInf)(Sub(f) f.ButtonOK.PerformClick())
        Run(Main, Main.LinkClassify)
        Assert.Equal({"G", "G/a.txt", "G/b.txt"}, Files(Folder))
        Main.Close()
    End Sub

    <Fact>
    Public Sub ClassifyByACharacterRange()
        Dim Folder As String = MakeFolder("a1.txt", "a2.txt", "b1.txt")
        Dim Main As FormMain = Open(Folder)
        ' Only the first character is taken, so a1 and a2 go to "a" and b1 goes to "b".
        OnDialog(Of FormScopeStr)(Sub(f)
                                      f.ComboTo.SelectedIndex = 0
                                      f.UpDownTo.Value = 1
                                  End Sub)
        Main.ComboClassifyType2.SelectedIndex = 1
        OnDialog(Of FormClassifyInf)(Sub(f) f.ButtonOK.PerformClick())
        Run(Main, Main.LinkClassify)
        Assert.Equal({"a", "a/a1.txt", "a/a2.txt", "b", "b/b1.txt"}, Files(Folder))
        Main.Close()
    End Sub

    <Fact>
    Public Sub PreviewTakesTheDateOfTheChosenKind()
        Dim Folder As String = MakeFolder("a.txt")
        File.SetLastWriteTime(Path.Combine(Folder, "a.txt"), New Date(2001, 5, 1))
        Dim Main As FormMain = Open(Folder)
        ' Date kind 1 is the last-write time set above. With "yyyyMM", May 2001 gives "200105",
        ' and the extension is kept.
        OnDialog(Of FormChooseDateType)(Sub(f)
                                            f.ComboType.SelectedIndex = 1
                                            f.TextFormat.Text = "yyyyMM"
                                        End Sub)
        Main.ComboListCommon.Lines(1)(0).SelectedIndex = 3
        Run(Main, Main.LinkChangeCommon)
        Assert.Equal({"200105.txt"}, Names(Main.ListFiles))
        Main.Close()
    End Sub
End Class
