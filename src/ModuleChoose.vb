''' <summary>
''' Filters a list of file or folder names against one rule and returns one Boolean per name, True
''' where the name passes. Each rule has a per-name test and a batch overload that takes the owner
''' form, the names, the rule data and an optional callback. The batch fills an array in name order,
''' posts the callback to the form with BeginInvoke so it runs on the form's thread, and returns
''' that same array. Pattern rules read ChooseData pieces: Index selects the kind (-1 literal text,
''' 0 to 3 character tests, 4 number range, 5 fixed skip, 6 any content), and Data holds the
''' argument. MatchAnd and MatchConnect are the shared matchers behind Choose1 to Choose6.
''' </summary>
Module ModuleChoose
    ''' <summary>
    ''' Thirteen rule-type labels. Entries 1 to 12 follow Choose1 to Choose12 in order: contain and
    ''' exclude pairs alternate like Choose1 and Choose2, entry 9 is the regular-expression rule,
    ''' and entries 10 to 12 are the length, size and date rules.
    ''' </summary>
    Friend ChooseTypeStr As String() = New String() {"全部", "含有（和或）", "不含（和或）", "含有（并和）", "不含（并和）",
                                                     "含有（并或）", "不含（并或）", "格式（含有）", "格式（符合）", "正则表达式",
                                                     "名称长度", "大小", "日期"}
    Friend ChooseFileStr As String() = New String() {"文件全名", "文件名", "扩展名", "字符（范围）"}
    Friend ChooseFolderStr As String() = New String() {"文件夹名", "字符（范围）"}
    ''' <summary>
    ''' Shape of a batch rule: the owner form, the names and rule data in, and one tick per name
    ''' out. CompleteCallBack may be Nothing.
    ''' </summary>
    Friend Delegate Function DoChooseDelegate(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal Data As Object, ByVal CompleteCallBack As DoTickName) As Boolean()
    ''' <summary>
    ''' DoChooseDelegate plus IsFile, the shape of Choose11 and Choose12. IsFile True measures files
    ''' and False measures folders.
    ''' </summary>
    Friend Delegate Function DoChooseFileDelegate(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal Data As Object, ByVal IsFile As Boolean, ByVal CompleteCallBack As DoTickName) As Boolean()
    ''' <summary>
    ''' Receives the owner form and the tick array, index-aligned with the names that were tested.
    ''' </summary>
    Friend Delegate Sub DoTickName(ByRef Owner As FormMain, ByRef TickName() As Boolean)
    '第0个

    Friend Function Choose1(ByRef FileName As String, ByRef Data As List(Of ModuleInitial.ChooseData())) As Boolean
        '对于所给列表拆分后的子数组，只要有一组能够并和应用到文件名上，即为正确
        For Each Item In Data
            ' The first group whose pieces all occur accepts the name, so later groups are not
            ' evaluated.
            If MatchAnd(FileName, Item) Then
                Return True
            End If
        Next
        ' Reached only when no group matched, so an empty group list rejects every name.
        Return False
    End Function
    Friend Function Choose1(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal Data As List(Of ModuleInitial.ChooseData()), ByVal CompleteCallBack As DoTickName) As Boolean()
        ' Sized from the names, so Correct(i) always belongs to FileNames(i). An empty FileNames
        ' gives an empty array, and the callback is still posted.
        Dim Correct(FileNames.Count - 1) As Boolean
        For i = 0 To FileNames.Count - 1
            Correct(i) = Choose1(FileNames(i), Data)
        Next
        ' BeginInvoke only queues the call and returns at once, so the callback can run after this
        ' method has returned. If the caller changes the returned array in the meantime, the
        ' callback sees those changes.
        If Not CompleteCallBack Is Nothing Then Owner.BeginInvoke(CompleteCallBack, Owner, Correct)
        Return Correct
    End Function
    '第1个

    Friend Function Choose2(ByRef FileName As String, ByRef Data As List(Of ModuleInitial.ChooseData())) As Boolean
        '同上
        For Each Item In Data
            ' Per name, this is the exact negation of Choose1: any matching group rejects the
            ' name.
            If MatchAnd(FileName, Item) Then
                Return False
            End If
        Next
        ' No group matched, so an empty group list accepts every name.
        Return True
    End Function
    Friend Function Choose2(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal Data As List(Of ModuleInitial.ChooseData()), ByVal CompleteCallBack As DoTickName) As Boolean()
        Dim Correct(FileNames.Count - 1) As Boolean
        For i = 0 To FileNames.Count - 1
            Correct(i) = Choose2(FileNames(i), Data)
        Next
        If Not CompleteCallBack Is Nothing Then Owner.BeginInvoke(CompleteCallBack, Owner, Correct)
        Return Correct
    End Function
    '第2个

    Private Function MatchAnd(ByRef FileName As String, ByRef Data() As ModuleInitial.ChooseData) As Boolean
        ' bln(i) records whether piece i has been found anywhere in the name. Pieces may occur in
        ' any order and may overlap, and a ticked piece is not tested again. For example, name
        ' ab12 with pieces letter and digit ticks the letter at position 0 and the digit at
        ' position 2, so the group matches.
        Dim bln As Boolean()
        ReDim bln(Data.Count - 1)
        Dim bln2(Data.Count - 1) As Boolean
        ' Every position is tried for every unticked piece. An empty name ticks nothing and fails
        ' any non-empty group.
        For pos As Integer = 0 To FileName.Count - 1
            For i As Integer = 0 To bln.Count - 1
                If Not bln(i) Then
                    ' Only Index -1 to 4 have a case. A piece with any other Index is never
                    ' ticked, so a group that contains one never matches here.
                    Select Case Data(i).Index
                        Case -1
                            '需注意这一点：程序通过Choose给ChooseData对象设定的Data都是引用类型的对象
                            '因此虽然形式上它是Object型的，但实质上它就是String的地址
                            '这样所有地方就只要维护一个String对象就可以，而不会重复
                            If Not MatchString(FileName, pos, Data(i).Data) Then
                                ' Continue For moves on to the next piece at this same position
                                ' and leaves bln(i) False, so this piece is retried at later
                                ' positions.
                                Continue For
                            End If
                            bln(i) = True
                        Case 0
                            If Not IsChinese(FileName(pos)) Then
                                Continue For
                            End If
                            bln(i) = True
                        Case 1
                            If Not IsMatch(FileName(pos), "a"c, "z"c) AndAlso Not IsMatch(FileName(pos), "A"c, "Z"c) Then
                                Continue For
                            End If
                            bln(i) = True
                        Case 2
                            If Not IsMatch(FileName(pos), "0"c, "9"c) Then
                                Continue For
                            End If
                            bln(i) = True
                        Case 3
                            ' The range bounds are read late-bound from a Data member of the
                            ' piece's Data object. Choose7 and Choose8 instead index the piece's
                            ' Data directly, so the two families expect differently shaped data.
                            If Not IsMatch(FileName(pos), Data(i).Data.Data(0), Data(i).Data.Data(1)) Then
                                Continue For
                            End If
                            bln(i) = True
                        Case 4
                            If IsMatch(FileName(pos), "0"c, "9"c) Then
                                ' bln2(i) is set at a digit and cleared only at a non-digit, so
                                ' MatchNum is tried from the first digit of a run, not from inside
                                ' it. Each piece has its own flag, so every number piece tests
                                ' the run.
                                If Not bln2(i) Then
                                    bln2(i) = True
                                    ' If MatchNum rejects the run, the piece stays unticked and
                                    ' waits for the next digit run.
                                    If MatchNum(FileName, pos, Data(i).Data.Data(0), Data(i).Data.Data(1)) Then
                                        bln(i) = True
                                    End If
                                End If
                            Else
                                bln2(i) = False
                            End If
                    End Select
                End If
            Next
        Next
        ' Every piece must be ticked. An empty piece array passes every name, including an empty
        ' one, because IsAllTick of no items is True.
        If IsAllTick(bln) Then Return True
        Return False
    End Function
    '第3个

    Friend Function Choose3(ByRef FileName As String, ByRef Data As List(Of ModuleInitial.ChooseData())) As Boolean
        ' Groups are combined with AND, but each group is contiguous: MatchConnect needs its
        ' pieces back to back from one start, and that start slides along the name. For name
        ' ab123c and group letter plus number 100 to 200, start 0 fails at b. Start 1 reads b,
        ' then 123, and passes.
        For Each Data1 In Data
            Dim pos As Integer = 0
            ' Every group must be found at some start position for the name to pass. An empty
            ' group list passes every name; an empty name matches no group.
            Do While Not MatchConnect(FileName, pos, Data1)
                ' The test comes after the attempt, so the last index, FileName.Count - 1, is
                ' still tried before giving up.
                If pos >= FileName.Count - 1 Then Return False
                pos += 1
            Loop
        Next
        Return True
    End Function
    Friend Function Choose3(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal Data As List(Of ModuleInitial.ChooseData()), ByVal CompleteCallBack As DoTickName) As Boolean()
        Dim bln(FileNames.Count - 1) As Boolean
        AllTick(bln)
        For i = 0 To FileNames.Count - 1
            bln(i) = Choose3(FileNames(i), Data)
        Next
        If Not CompleteCallBack Is Nothing Then Owner.BeginInvoke(CompleteCallBack, Owner, bln)
        Return bln
    End Function
    '第4个

    Friend Function Choose4(ByRef FileName As String, ByVal Data As List(Of ModuleInitial.ChooseData())) As Boolean
        ' Per name, this is the exact negation of Choose3. It returns True as soon as some group
        ' is found at no start position and False when every group is found. An empty group list
        ' gives False.
        For Each Data1 In Data
            Dim pos As Integer = 0
            Do While Not MatchConnect(FileName, pos, Data1)
                ' Reaching the last start without a match means this group is absent, which is
                ' enough to accept the name.
                If pos >= FileName.Count - 1 Then Return True
                pos += 1
            Loop
        Next
        Return False
    End Function
    Friend Function Choose4(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal Data As List(Of ModuleInitial.ChooseData()), ByVal CompleteCallBack As DoTickName) As Boolean()
        Dim bln(FileNames.Count - 1) As Boolean
        For i = 0 To FileNames.Count - 1
            bln(i) = Choose4(FileNames(i), Data)
        Next
        If Not CompleteCallBack Is Nothing Then Owner.BeginInvoke(CompleteCallBack, Owner, bln)
        Return bln
    End Function
    '第5个

    Friend Function Choose5(ByRef FileName As String, ByRef Data As List(Of ModuleInitial.ChooseData())) As Boolean
        ' Groups are combined with OR: the first group found at any start accepts the name. Start
        ' positions run from 0 to FileName.Count - 1, as in Choose3.
        For Each Data1 In Data
            Dim pos As Integer = 0
            Do
                If MatchConnect(FileName, pos, Data1) Then Return True
                ' For an empty name only start 0 is tried. There MatchConnect fails for any
                ' non-empty group.
                If pos >= FileName.Count - 1 Then Exit Do
                pos += 1
            Loop
        Next
        ' No group was found anywhere. This includes an empty group list.
        Return False
    End Function
    Friend Function Choose5(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal Data As List(Of ModuleInitial.ChooseData()), ByVal CompleteCallBack As DoTickName) As Boolean()
        Dim bln(FileNames.Count - 1) As Boolean
        For i = 0 To FileNames.Count - 1
            bln(i) = Choose5(FileNames(i), Data)
        Next
        If Not CompleteCallBack Is Nothing Then Owner.BeginInvoke(CompleteCallBack, Owner, bln)
        Return bln
    End Function
    '第6个

    Friend Function Choose6(ByRef FileName As String, ByRef Data As List(Of ModuleInitial.ChooseData())) As Boolean
        ' Negation of Choose5: a name is kept only when no group occurs anywhere. An empty group
        ' list keeps every name.
        For Each Data1 In Data
            Dim pos As Integer = 0
            Do
                If MatchConnect(FileName, pos, Data1) Then Return False
                If pos >= FileName.Count - 1 Then Exit Do
                pos += 1
            Loop
        Next
        Return True
    End Function
    Friend Function Choose6(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal Data As List(Of ModuleInitial.ChooseData()), ByVal CompleteCallBack As DoTickName) As Boolean()
        Dim bln(FileNames.Count - 1) As Boolean
        For i = 0 To FileNames.Count - 1
            bln(i) = Choose6(FileNames(i), Data)
        Next
        If Not CompleteCallBack Is Nothing Then Owner.BeginInvoke(CompleteCallBack, Owner, bln)
        Return bln
    End Function
    '第7个

    Private Function MatchConnect(ByRef FileName As String, ByVal pos As Integer, ByRef Data() As ModuleInitial.ChooseData) As Boolean
        ' pos is ByVal, so advancing it here only moves through this one attempt, and the caller's
        ' start is unchanged. Each piece begins where the previous one ended. An empty piece array
        ' returns True at any start.
        For i = 0 To Data.Count - 1
            ' Checked only before each piece. Running out of name with pieces left fails the
            ' group, but a group that ends exactly at the end of the name passes.
            If FileName.Count = pos Then Return False
            ' An Index outside -1 to 4 falls through the Select untouched, so such a piece passes
            ' without consuming a character.
            Select Case Data(i).Index
                Case -1
                    Dim StartPos As Integer = pos
                    ' When the For completes, pos is left at StartPos plus the literal's length,
                    ' so the next piece starts right after the literal. An empty literal consumes
                    ' nothing.
                    For pos = StartPos To CType(Data(i).Data, String).Count + StartPos - 1
                        If FileName.Count = pos Then Return False '越界即return false
                        If FileName(pos) <> Data(i).Data(pos - StartPos) Then Return False 'pos-StartPos为此时Data(i).Data的下标
                    Next
                Case 0
                    If Not IsChinese(FileName(pos)) Then Return False
                    pos += 1
                Case 1
                    If Not IsMatch(FileName(pos), "a"c, "z"c) And Not IsMatch(FileName(pos), "A"c, "Z"c) Then Return False
                    pos += 1
                Case 2
                    If Not IsMatch(FileName(pos), "0"c, "9"c) Then Return False
                    pos += 1
                Case 3
                    If Not IsMatch(FileName(pos), Data(i).Data.Data(0), Data(i).Data.Data(1)) Then Return False
                    pos += 1
                Case 4
                    '因为pos是ByVal的，而用于概括数字的s不可能返回一个pos，所以只好用个副本来实现相同功能了……
                    Dim s As String = ""
                    Dim NumStart As Integer = pos
                    ' After this loop pos is at the first non-digit, or at FileName.Count if the
                    ' digits run to the end. The whole digit run is consumed.
                    For pos = NumStart To FileName.Count - 1
                        If Not IsMatch(FileName(pos), "0"c, "9"c) Then Exit For
                        s += FileName(pos)
                    Next
                    If s = "" Then Return False 'Empty→False
                    ' The whole run is one value: from the 0 in x0123 the value is 123. A run
                    ' whose value is too large for Decimal makes CDec throw OverflowException.
                    Dim num As Decimal = CDec(s)
                    ' Both bounds are inclusive: with a range of 100 to 200, the runs 100 and 200
                    ' pass and 99 fails.
                    If num < Data(i).Data.Data(0) OrElse num > Data(i).Data.Data(1) Then Return False
            End Select
        Next
        Return True
    End Function
    ''' <summary>
    ''' Finds the format anywhere in the name. An attempt lays the pieces from Start, and a failed
    ''' ordinary piece restarts the attempt one position later. A piece that follows any content
    ''' only searches forward from where it is and is never backtracked. Example: pieces letter, any
    ''' content, digit on -a--7 fail at 0. From 1 the letter takes a, any content takes the first -,
    ''' the digit search slides to 7, the match ends exactly at the end, and the result is True.
    ''' </summary>
    Friend Function Choose7(ByRef FileName As String, ByRef Data() As ModuleInitial.ChooseData) As Boolean
        ' AfterAnyContent True means the previous piece was Index 6 (任意内容). The current piece is
        ' then searched for forward from pos instead of being required exactly at pos.
        Dim pos As Integer = 0, AfterAnyContent As Boolean = False, Start As Integer
        Do
            ' Checked at the top of every attempt, so an empty name, or a restart that reaches the
            ' end, returns False. An empty piece array accepts any non-empty name.
            If pos = FileName.Count Then Return False
            Start = pos
            For i = 0 To Data.Count - 1
                If Not AfterAnyContent Then
                    Select Case Data(i).Index
                        Case -1
                            ' Pieces for this rule hold their argument directly in Data: a String
                            ' for -1, a pair of Chars for 3, a pair of Decimals for 4, and an
                            ' Integer count for 5.
                            Dim s As String = DirectCast(Data(i).Data, String)
                            If Not MatchString(FileName, pos, s) Then
                                pos = Start + 1
                                ' Continue Do restarts at piece 0 one past where this attempt
                                ' began; a first number piece skips the whole number it read.
                                Continue Do
                            End If
                            pos += s.Count
                        Case 0
                            If Not IsChinese(FileName(pos)) Then
                                pos = Start + 1
                                Continue Do
                            End If
                            pos += 1
                        Case 1
                            If Not IsMatch(FileName(pos), "a"c, "z"c) AndAlso Not IsMatch(FileName(pos), "A"c, "Z"c) Then
                                pos = Start + 1
                                Continue Do
                            End If
                            pos += 1
                        Case 2
                            If Not IsMatch(FileName(pos), "0"c, "9"c) Then
                                pos = Start + 1
                                Continue Do
                            End If
                            pos += 1
                        Case 3
                            If Not IsMatch(FileName(pos), DirectCast(Data(i).Data(0), Char), DirectCast(Data(i).Data(1), Char)) Then
                                pos = Start + 1
                                Continue Do
                            End If
                            pos += 1
                        Case 4
                            ' A Num that is not above -1 gets the same restart as a failed
                            ' character test. An out-of-range number restarts the attempt one
                            ' position on, or skips the number when it is the first piece.
                            Dim Match As ModuleFunction.NumInf = GetNum(FileName, pos)
                            If Match.Num >= DirectCast(Data(i).Data(0), Decimal) AndAlso Match.Num <= DirectCast(Data(i).Data(1), Decimal) Then
                                pos += Match.Length
                            ElseIf Match.Num > -1 Then
                                pos = If(i > 0, Start + 1, pos + Match.Length)
                                Continue Do
                            Else
                                pos = Start + 1
                                Continue Do
                            End If
                        Case 5
                            ' Index 5 takes a fixed count of characters without testing them. If
                            ' this jumps past the end of the name, the bounds check below rejects
                            ' the name.
                            pos += DirectCast(Data(i).Data, Integer)
                        Case 6
                            ' Any content must take at least one character. The next piece is then
                            ' searched for from the following position.
                            pos += 1
                            AfterAnyContent = True
                    End Select
                Else
                    ' Forward search for one piece after any content. A mismatch moves pos by one,
                    ' an out-of-range number moves it by the number's length, and Exit Do leaves
                    ' once the piece is placed. Reaching the end rejects the name outright rather
                    ' than restarting the outer attempt.
                    Do
                        If pos = FileName.Count Then Return False
                        Select Case Data(i).Index
                            Case 5
                                pos += DirectCast(Data(i).Data, Integer)
                                AfterAnyContent = False
                                ' Exit Select ends only the Select; the Exit Do that follows ends
                                ' the search.
                                Exit Select
                            Case 6
                                ' Any content straight after any content takes one more character
                                ' and keeps the flag set, so two in a row need at least two
                                ' characters.
                                pos += 1
                            Case -1
                                Dim s As String = DirectCast(Data(i).Data, String)
                                If Not MatchString(FileName, pos, s) Then
                                    pos += 1
                                    Continue Do
                                End If
                                pos += s.Count
                                AfterAnyContent = False
                            Case 0
                                If Not IsChinese(FileName(pos)) Then
                                    pos += 1
                                    Continue Do
                                End If
                                pos += 1
                                AfterAnyContent = False
                            Case 1
                                If Not IsMatch(FileName(pos), "a"c, "z"c) AndAlso Not IsMatch(FileName(pos), "A"c, "Z"c) Then
                                    pos += 1
                                    Continue Do
                                End If
                                pos += 1
                                AfterAnyContent = False
                            Case 2
                                If Not IsMatch(FileName(pos), "0"c, "9"c) Then
                                    pos += 1
                                    Continue Do
                                End If
                                pos += 1
                                AfterAnyContent = False
                            Case 3
                                If Not IsMatch(FileName(pos), DirectCast(Data(i).Data(0), Char), DirectCast(Data(i).Data(1), Char)) Then
                                    pos += 1
                                    Continue Do
                                End If
                                pos += 1
                                AfterAnyContent = False
                            Case 4
                                Dim Match As ModuleFunction.NumInf = GetNum(FileName, pos)
                                If Match.Num >= DirectCast(Data(i).Data(0), Decimal) AndAlso Match.Num <= DirectCast(Data(i).Data(1), Decimal) Then
                                    pos += Match.Length
                                    AfterAnyContent = False
                                    Exit Select
                                ElseIf Match.Num > -1 Then
                                    pos += Match.Length
                                    Continue Do
                                Else
                                    pos += 1
                                    Continue Do
                                End If
                            Case Else
                                ' An unknown Index clears the flag without consuming anything, so
                                ' the next piece is again required exactly at pos.
                                AfterAnyContent = False
                        End Select
                        Exit Do
                    Loop
                End If
                ' No piece may run past the end of the name, and only the last may finish at it. Any
                ' earlier piece finishing there means the rest cannot match.
                If pos > FileName.Count OrElse (pos = FileName.Count AndAlso i <> Data.Count - 1) Then Return False
            Next
            ' Every piece was placed in this attempt, so the name is accepted.
            Exit Do
        Loop
        Return True
    End Function
    ''' <summary>
    ''' Data here is a single piece array, not a list of groups, so Choose7 and Choose8 each test
    ''' one format.
    ''' </summary>
    Friend Function Choose7(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal Data() As ModuleInitial.ChooseData, ByVal CompleteCallBack As DoTickName) As Boolean()
        Dim bln(FileNames.Count - 1) As Boolean
        For i = 0 To FileNames.Count - 1
            bln(i) = Choose7(FileNames(i), Data)
        Next
        If Not CompleteCallBack Is Nothing Then Owner.BeginInvoke(CompleteCallBack, Owner, bln)
        Return bln
    End Function
    '第8个

    Friend Function Choose8(ByRef FileName As String, ByRef Data() As ModuleInitial.ChooseData) As Boolean
        ' The whole name must follow the format from position 0. There is no sliding start, so any
        ' mismatch outside an any-content search returns False at once. Example: letter, skip 2,
        ' digit accepts a--7, ending at 4, the length. It rejects a--7x, which leaves one
        ' character over.
        Dim pos As Integer = 0, AfterAnyContent As Boolean = False
        For i = 0 To Data.Count - 1
            If Not AfterAnyContent Then
                Select Case Data(i).Index
                    Case -1
                        Dim s As String = DirectCast(Data(i).Data, String)
                        If Not MatchString(FileName, pos, s) Then
                            Return False
                        End If
                        pos += s.Count
                    Case 0
                        If Not IsChinese(FileName(pos)) Then
                            Return False
                        End If
                        pos += 1
                    Case 1
                        If Not IsMatch(FileName(pos), "a"c, "z"c) AndAlso Not IsMatch(FileName(pos), "A"c, "Z"c) Then
                            Return False
                        End If
                        pos += 1
                    Case 2
                        If Not IsMatch(FileName(pos), "0"c, "9"c) Then
                            Return False
                        End If
                        pos += 1
                    Case 3
                        If Not IsMatch(FileName(pos), DirectCast(Data(i).Data(0), Char), DirectCast(Data(i).Data(1), Char)) Then
                            Return False
                        End If
                        pos += 1
                    Case 4
                        Dim Match As ModuleFunction.NumInf = GetNum(FileName, pos)
                        If Match.Num >= DirectCast(Data(i).Data(0), Decimal) AndAlso Match.Num <= DirectCast(Data(i).Data(1), Decimal) Then
                            pos += Match.Length
                        Else
                            Return False
                        End If
                    Case 5
                        pos += DirectCast(Data(i).Data, Integer)
                    Case 6
                        pos += 1
                        AfterAnyContent = True
                End Select
            Else
                ' Same forward search as in Choose7, but failing to place the piece rejects the
                ' name, because there is no other start to try.
                Do
                    If pos = FileName.Count Then Return False
                    Select Case Data(i).Index
                        Case 5
                            pos += DirectCast(Data(i).Data, Integer)
                            AfterAnyContent = False
                            Exit Select
                        Case 6
                            pos += 1
                        Case -1
                            Dim s As String = DirectCast(Data(i).Data, String)
                            If Not MatchString(FileName, pos, s) Then
                                pos += 1
                                Continue Do
                            End If
                            pos += s.Count
                            AfterAnyContent = False
                        Case 0
                            If Not IsChinese(FileName(pos)) Then
                                pos += 1
                                Continue Do
                            End If
                            pos += 1
                            AfterAnyContent = False
                        Case 1
                            If Not IsMatch(FileName(pos), "a"c, "z"c) AndAlso Not IsMatch(FileName(pos), "A"c, "Z"c) Then
                                pos += 1
                                Continue Do
                            End If
                            pos += 1
                            AfterAnyContent = False
                        Case 2
                            If Not IsMatch(FileName(pos), "0"c, "9"c) Then
                                pos += 1
                                Continue Do
                            End If
                            pos += 1
                            AfterAnyContent = False
                        Case 3
                            If Not IsMatch(FileName(pos), DirectCast(Data(i).Data(0), Char), DirectCast(Data(i).Data(1), Char)) Then
                                pos += 1
                                Continue Do
                            End If
                            pos += 1
                            AfterAnyContent = False
                        Case 4
                            Dim Match As ModuleFunction.NumInf = GetNum(FileName, pos)
                            If Match.Num >= DirectCast(Data(i).Data(0), Decimal) AndAlso Match.Num <= DirectCast(Data(i).Data(1), Decimal) Then
                                pos += Match.Length
                                AfterAnyContent = False
                                Exit Select
                            ElseIf Match.Num > -1 Then
                                pos += Match.Length
                                Continue Do
                            Else
                                pos += 1
                                Continue Do
                            End If
                        Case Else
                            AfterAnyContent = False
                    End Select
                    Exit Do
                Loop
            End If
            ' Uses >=, so a piece that is not last and ends at or past the end fails, which keeps
            ' FileName(pos) valid for the next piece. The last piece is judged by the final check
            ' instead.
            If pos >= FileName.Count AndAlso i <> Data.Count - 1 Then Return False
        Next
        ' The whole name must be used up unless the format ends in the any-content state. In that
        ' case the rest of the name is accepted.
        If Not AfterAnyContent AndAlso pos <> FileName.Count Then Return False
        Return True
    End Function
    Friend Function Choose8(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal Data() As ModuleInitial.ChooseData, ByVal CompleteCallBack As DoTickName) As Boolean()
        Dim bln(FileNames.Count - 1) As Boolean
        For i = 0 To FileNames.Count - 1
            bln(i) = Choose8(FileNames(i), Data)
        Next
        If Not CompleteCallBack Is Nothing Then Owner.BeginInvoke(CompleteCallBack, Owner, bln)
        Return bln
    End Function
    '第9个

    Friend Function Choose9(ByRef FileName As String, ByRef DoRegex As System.Text.RegularExpressions.Regex) As Boolean
        ' IsMatch looks for the pattern anywhere in the name unless the pattern itself anchors
        ' with ^ or $.
        If DoRegex.IsMatch(FileName) Then Return True
        Return False
    End Function
    Friend Function Choose9(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal Data As String, ByVal CompleteCallBack As DoTickName) As Boolean()
        ' The Regex is built once per batch and shared by every name. An invalid pattern throws
        ' ArgumentException here, before any name is tested or the callback is posted.
        Dim Regex As New System.Text.RegularExpressions.Regex(Data)
        Dim Correct(FileNames.Count - 1) As Boolean
        For i = 0 To FileNames.Count - 1
            Correct(i) = Choose9(FileNames(i), Regex)
        Next
        If Not CompleteCallBack Is Nothing Then Owner.BeginInvoke(CompleteCallBack, Owner, Correct)
        Return Correct
    End Function
    '第10个

    Friend Function Choose10(ByRef FileName As String, ByRef Data() As Decimal) As Boolean
        ' Len counts characters and returns 0 for Nothing. Both bounds are inclusive, so abc.txt,
        ' with length 7, passes the range 5 to 10.
        Dim i As Integer = Len(FileName)
        If i >= Data(0) AndAlso i <= Data(1) Then Return True
        Return False
    End Function
    Friend Function Choose10(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal Data() As Decimal, ByVal CompleteCallBack As DoTickName) As Boolean()
        Dim Correct(FileNames.Count - 1) As Boolean
        For i = 0 To FileNames.Count - 1
            Correct(i) = Choose10(FileNames(i), Data)
        Next
        If Not CompleteCallBack Is Nothing Then Owner.BeginInvoke(CompleteCallBack, Owner, Correct)
        Return Correct
    End Function
    '第11个

    Friend Function Choose11_File(ByRef FileName As String, ByRef Data() As Decimal) As Boolean
        ' FileInfo.Length is the size in bytes and throws FileNotFoundException when the path does
        ' not exist or is a folder. Names given to this rule must therefore be paths of existing
        ' files.
        Dim Length As New IO.FileInfo(FileName)
        Dim i As Decimal = CDec(Length.Length)
        If i >= Data(0) AndAlso i <= Data(1) Then Return True
        Return False
    End Function
    Friend Function Choose11_Fold(ByRef FileName As String, ByRef Data() As Decimal) As Boolean
        ' The value from MathFolderLength is compared against the same inclusive range as for
        ' files.
        Dim Length As Decimal = MathFolderLength(FileName)
        If Length >= Data(0) AndAlso Length <= Data(1) Then Return True
        Return False
    End Function
    Friend Function Choose11(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal Data() As Decimal, ByVal IsFile As Boolean, ByVal CompleteCallBack As DoTickName) As Boolean()
        Dim Correct(FileNames.Count - 1) As Boolean
        ' IsFile chooses file or folder measurement for the whole batch, so every name in one call
        ' is measured the same way.
        If IsFile Then
            For i = 0 To FileNames.Count - 1
                Correct(i) = Choose11_File(FileNames(i), Data)
            Next
        Else
            For i = 0 To FileNames.Count - 1
                Correct(i) = Choose11_Fold(FileNames(i), Data)
            Next
        End If
        If Not CompleteCallBack Is Nothing Then Owner.BeginInvoke(CompleteCallBack, Owner, Correct)
        Return Correct
    End Function
    Friend Function Choose12_File(ByRef FileName As String, ByRef Data() As DateTime) As Boolean
        Dim File As New IO.FileInfo(FileName)
        ' Data(0) is a selector, not a date: its Ticks pick the stamp, with 0 for creation, 1 for
        ' last write and 2 for last access. Any other value rejects every name. Data(1) and
        ' Data(2) are the inclusive bounds.
        Select Case Data(0).Ticks
            Case 0
                ' These properties return local times, and DateTime comparison ignores Kind, so
                ' the bounds must be local times as well.
                If File.CreationTime >= Data(1) AndAlso File.CreationTime <= Data(2) Then Return True
            Case 1
                If File.LastWriteTime >= Data(1) AndAlso File.LastWriteTime <= Data(2) Then Return True
            Case 2
                If File.LastAccessTime >= Data(1) AndAlso File.LastAccessTime <= Data(2) Then Return True
        End Select
        Return False
    End Function
    Friend Function Choose12_Fold(ByRef FileName As String, ByRef Data() As DateTime) As Boolean
        ' Uses the same selector and bounds as Choose12_File, read from the folder's
        ' DirectoryInfo.
        Dim File As New IO.DirectoryInfo(FileName)
        Select Case Data(0).Ticks
            Case 0
                If File.CreationTime >= Data(1) AndAlso File.CreationTime <= Data(2) Then Return True
            Case 1
                If File.LastWriteTime >= Data(1) AndAlso File.LastWriteTime <= Data(2) Then Return True
            Case 2
                If File.LastAccessTime >= Data(1) AndAlso File.LastAccessTime <= Data(2) Then Return True
        End Select
        Return False
    End Function
    Friend Function Choose12(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal Data() As DateTime, ByVal IsFile As Boolean, ByVal CompleteCallBack As DoTickName) As Boolean()
        Dim Correct(FileNames.Count - 1) As Boolean
        If IsFile Then
            For i = 0 To FileNames.Count - 1
                Correct(i) = Choose12_File(FileNames(i), Data)
            Next
        Else
            For i = 0 To FileNames.Count - 1
                Correct(i) = Choose12_Fold(FileNames(i), Data)
            Next
        End If
        If Not CompleteCallBack Is Nothing Then Owner.BeginInvoke(CompleteCallBack, Owner, Correct)
        Return Correct
    End Function
    ''' <summary>
    ''' True when no element is False. An empty array gives True, which is what lets an empty piece
    ''' group match in MatchAnd.
    ''' </summary>
    Private Function IsAllTick(ByRef Correct() As Boolean) As Boolean
        Dim boo As Boolean
        For Each boo In Correct
            If Not boo Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Sets each element to True in place; only the contents of the array change, not the array
    ''' reference.
    ''' </summary>
    Private Sub AllTick(ByRef Correct() As Boolean)
        For i = 0 To Correct.Count - 1
            Correct(i) = True
        Next
    End Sub
End Module
