''' <summary>
''' Cuts a substring out of a string by working out a start position and an end position, each from
''' one of two ChooseData rules given to the constructor. For each end, GetExtractPos turns its rule
''' into a 1-based character position. That position is a fixed number, the string length, an
''' expression on the length, or the first or last character that fits a category (digit, ASCII
''' letter, Chinese character or MatchString pattern), optionally passed through an expression. The
''' constructor builds the CodeBlocks those expressions need, so it must run before any lookup.
''' DoExtractStr checks the pair and returns the inclusive span, while GetExtractRange hands back
''' the raw pair unchecked.
''' </summary>
Friend Class StrExtract
    ''' <summary>
    ''' One code block per end, indexed like SpInf; it stays Nothing unless that end's rule Index is
    ''' 2, 4 or 6, the only cases in GetExtractPos that call DoWork.
    ''' </summary>
    Private MathFunction(1) As CodeBlocks '用于数学计算的代码片

    ''' <summary>
    ''' Rules for the start (element 0) and the end (element 1); the constructor reads both, so the
    ''' array passed in needs at least two entries.
    ''' </summary>
    Dim SpInf() As ChooseData

    Friend Sub New(ByVal ExtractInf() As ChooseData)
        Dim Cou As Integer
        For Cou = 0 To 1
            ' Index 2 keeps the expression directly in Data, while Indexes 4 and 6 keep the
            ' category in Data(0) and the expression in Data(1).
            Select Case ExtractInf(Cou).Index
                Case 2 ' Object
                    MathFunction(Cou) = New CodeBlocks(ExtractInf(Cou).Data, 0)
                Case 4, 6
                    MathFunction(Cou) = New CodeBlocks(ExtractInf(Cou).Data(1), 0)
            End Select
        Next

        SpInf = ExtractInf
    End Sub

    Friend Function DoExtractStr(ByRef [Str] As String) As String
        Dim iSx As Integer
        Dim iSy As Integer
        Dim iStrLen As Integer


        iSx = GetExtractPos([Str], 0)
        iSy = GetExtractPos([Str], 1)

        ' Zero is the no-match result of GetExtractPos, so a missing start or end yields an empty
        ' string rather than a partial cut.
        If iSx < 1 OrElse iSy < 1 Then Return ""

        ' Both positions are 1-based and inclusive: for "ab12cd" with a start rule of first digit
        ' (3) and an end rule of last digit (4), the length is 4 - 3 + 1 = 2 and Mid returns "12".
        iStrLen = iSy - iSx + 1
        If iStrLen < 1 Then Return ""

        ' An end position past the string's length gives an empty string instead of a shortened
        ' result.
        If [Str].Length >= iSy Then
            Return Mid([Str], iSx, iStrLen)
        Else
            Return ""
        End If
    End Function


    ''' <summary>
    ''' Returns the positions exactly as GetExtractPos produced them, without the checks
    ''' DoExtractStr applies, so callers must handle 0 or out-of-order values themselves.
    ''' </summary>
    Friend Function GetExtractRange(ByRef [Str] As String) As Integer()
        Dim iT(0 To 1) As Integer

        iT(0) = GetExtractPos([Str], 0)
        iT(1) = GetExtractPos([Str], 1)

        Return iT
    End Function


    ''' <summary>
    ''' 用于在字符串中查找要截取的提取范围。
    ''' </summary>
    ''' <param name="Str">包含要从中截取子字符串的字符串。</param>
    ''' <param name="Ind">0，表示提取起始；1,表示提取结束。</param>
    Private Function GetExtractPos(ByRef [Str] As String, ByVal Ind As Integer) As Integer
        Dim iCou As Integer
        Dim i1, i2 As Integer

        ' Each position returned is 1-based; 0 means nothing matched or the Index is not one of 0
        ' to 6.
        Select Case SpInf(Ind).Index
            Case 0 ' Integer，1
                Return CInt(SpInf(Ind).Data)
            Case 1 ' String，字符串尾后
                ' The length is the 1-based position of the last character, so an end rule of
                ' Index 1 runs to the string's end.
                Return [Str].Length
            Case 2 ' Object，字符串尾后
                ' The expression receives the string length as its only argument, and its result
                ' is used as the position.
                Return MathFunction(Ind).DoWork(New Object() {[Str].Length})
            Case 3
                Select Case SpInf(Ind).Data.Index ' 枚举类型
                    Case -1 ' 任意枚举，全部实施
                        ' Index 3 scans forward and returns the first fitting character; for -1,
                        ' MatchString decides whether the pattern in Data.Data matches at that
                        ' offset.
                        For iCou = 0 To [Str].Length - 1
                            If MatchString([Str], iCou, SpInf(Ind).Data.Data) Then Return iCou + 1
                        Next
                    Case 0 ' 汉字
                        For iCou = 0 To [Str].Length - 1
                            If IsChinese([Str].Chars(iCou)) Then Return iCou + 1
                        Next
                    Case 1 ' 数字
                        For iCou = 0 To [Str].Length - 1
                            If IsMatch([Str].Chars(iCou), "0"c, "9"c) Then Return iCou + 1
                        Next
                    Case 2 ' 字母
                        For iCou = 0 To [Str].Length - 1
                            ' Only ASCII letters count here; other alphabetic characters are
                            ' skipped.
                            If IsMatch([Str].Chars(iCou), "a"c, "z"c) OrElse IsMatch([Str].Chars(iCou), "A"c, "Z"c) Then Return iCou + 1
                        Next
                End Select

            Case 4 ' 字符串的第一个匹配项。(默认为Array)，字符串头后
                Select Case SpInf(Ind).Data(0).Index
                    Case -1 ' 任意枚举，全部实施
                        For iCou = 0 To [Str].Length - 1
                            If MatchString([Str], iCou, CType(SpInf(Ind).Data(0), ChooseData).Data) Then
                                i1 = iCou + 1
                                Exit For
                            End If
                        Next
                    Case 0 ' 汉字
                        For iCou = 0 To [Str].Length - 1
                            If IsChinese([Str].Chars(iCou)) Then
                                i1 = iCou + 1
                                Exit For
                            End If
                        Next
                    Case 1 ' 数字
                        For iCou = 0 To [Str].Length - 1
                            If IsMatch([Str].Chars(iCou), "0"c, "9"c) Then
                                i1 = iCou + 1
                                Exit For
                            End If
                        Next
                    Case 2 ' 字母
                        For iCou = 0 To [Str].Length - 1
                            If IsMatch([Str].Chars(iCou), "a"c, "z"c) OrElse IsMatch([Str].Chars(iCou), "A"c, "Z"c) Then
                                i1 = iCou + 1
                                Exit For
                            End If
                        Next
                End Select
                ' i1 starts at 0, so an unmatched string or an unknown category returns 0 before
                ' the expression can turn it into a position.
                If i1 = 0 Then Return 0 ' 不匹配子字符串，则返回0

                ' The matched 1-based position is the expression's only argument, and its result
                ' becomes the position.
                Return MathFunction(Ind).DoWork(New Object() {i1})

            Case 5 ' 第一个字符串匹配项 之前 的所有字符串
                Select Case SpInf(Ind).Data.Index ' 枚举类型
                    Case -1 ' 任意枚举，全部实施
                        ' Index 5 matches Index 3 but scans from the last character backward, so
                        ' it returns the last fitting character.
                        For iCou = [Str].Length - 1 To 0 Step -1
                            If MatchString([Str], iCou, SpInf(Ind).Data.Data) Then Return iCou + 1
                        Next
                    Case 0 ' 汉字
                        For iCou = [Str].Length - 1 To 0 Step -1
                            If IsChinese([Str].Chars(iCou)) Then Return iCou + 1
                        Next
                    Case 1 ' 数字
                        For iCou = [Str].Length - 1 To 0 Step -1
                            If IsMatch([Str].Chars(iCou), "0"c, "9"c) Then Return iCou + 1
                        Next
                    Case 2 ' 字母
                        For iCou = [Str].Length - 1 To 0 Step -1
                            If IsMatch([Str].Chars(iCou), "a"c, "z"c) OrElse IsMatch([Str].Chars(iCou), "A"c, "Z"c) Then Return iCou + 1
                        Next
                End Select
            Case 6 ' 字符串的最后一个匹配项。(默认为Array)，字符串第一次尾后
                Select Case SpInf(Ind).Data(0).Index
                    Case -1 ' 任意枚举，全部实施
                        ' Like Index 4 but scanning backward, so i2 holds the last match before
                        ' the expression adjusts it.
                        For iCou = [Str].Length - 1 To 0 Step -1
                            If MatchString([Str], iCou, CType(SpInf(Ind).Data(0), ChooseData).Data) Then
                                i2 = iCou + 1
                                Exit For
                            End If
                        Next
                    Case 0 ' 汉字
                        For iCou = [Str].Length - 1 To 0 Step -1
                            If IsChinese([Str].Chars(iCou)) Then
                                i2 = iCou + 1
                                Exit For
                            End If
                        Next
                    Case 1 ' 数字
                        For iCou = [Str].Length - 1 To 0 Step -1
                            If IsMatch([Str].Chars(iCou), "0"c, "9"c) Then
                                i2 = iCou + 1
                                Exit For
                            End If
                        Next
                    Case 2 ' 字母
                        For iCou = [Str].Length - 1 To 0 Step -1
                            If IsMatch([Str].Chars(iCou), "a"c, "z"c) OrElse IsMatch([Str].Chars(iCou), "A"c, "Z"c) Then
                                i2 = iCou + 1
                                Exit For
                            End If
                        Next
                End Select
                If i2 = 0 Then Return 0 ' 不匹配子字符串，则返回0

                Return MathFunction(Ind).DoWork(New Object() {i2})
        End Select

        ' Reached when a scan in Index 3 or 5 finds nothing or the Index is not recognised.
        Return 0
    End Function
End Class
