' Shared helpers for path splitting, matching characters and digit runs at a position in a file
' name, single-character case and Chinese script conversion, cyclic left-padding, byte-size
' formatting, locking the main form, and recursive folder size and copy. The matching helpers all
' take a string and a start index and scan forward from there. GetNum and MatchNum both read the
' run of ASCII digits starting at that index.
Imports System.IO
Imports System.Windows.Forms

Module ModuleFunction
    Friend DateTypeStr() As String = New String() {"创建日期", "最后更改日期", "最后访问日期"}
    Friend RenameFileToolTip As String = "文件重命名数据，右键单击可添加、删除项"
    Friend RenameFoldToolTip As String = "目录命名数据，右键单击可添加、删除项"
    Friend SensiToolTip As String = "敏感度，如分类不合意可调整以满足需要"

#Region "Get"
    ''' <summary>
    ''' Returns everything before the last separator, so GetP("C:\a\b.txt") gives "C:\a". With no
    ''' separator, the input comes back unchanged. For the default "\", the platform separator is
    ''' also searched, and whichever occurs later wins.
    ''' </summary>
    Friend Function GetP(ByVal Ming As String, Optional ByVal G As String = "\") As String
        Dim P As Integer = InStrRev(Ming, G)
        If G = "\" Then P = Math.Max(P, InStrRev(Ming, IO.Path.DirectorySeparatorChar))
        If P = 0 Then Return Ming
        Return Left(Ming, P - 1)
    End Function

    ''' <summary>
    ''' Returns the part after the last separator, so GetM("C:\a\b.txt") gives "b.txt". A string
    ''' with no separator gives an empty string rather than itself.
    ''' </summary>
    Friend Function GetM(ByVal Ming As String, Optional ByVal G As String = "\") As String
        If G = "\" Then Ming = Ming.Replace(IO.Path.DirectorySeparatorChar, "\"c)
        Dim TempArray() As String = Split(Ming, G)
        If TempArray.Count = 1 Then Return ""
        Return TempArray(TempArray.Count - 1)
    End Function
#End Region

#Region "Match"

    ''' <summary>
    ''' Inclusive range test in character code order.
    ''' </summary>
    Friend Function IsMatch(ByRef MatchChar As Char, ByRef FromS As Char, ByRef ToS As Char) As Boolean
        If MatchChar >= FromS AndAlso MatchChar <= ToS Then Return True
        Return False
    End Function

    ''' <summary>
    ''' True when Data occurs in FileName starting at Pos. Running past the end of FileName gives
    ''' False, and an empty Data always matches.
    ''' </summary>
    Friend Function MatchString(ByRef FileName As String, ByRef Pos As Integer, ByRef Data As String) As Boolean
        For I As Integer = 0 To Data.Count - 1
            If FileName.Count = Pos + I Then Return False
            If FileName(Pos + I) <> Data(I) Then Return False
        Next
        Return True
    End Function

    Friend Function IsChinese(ByRef CheckChar As Char) As Boolean
        ' Any character whose Asc code is negative counts as Chinese. Asc uses the system ANSI
        ' code page, where double-byte characters can give negative codes.
        If Asc(CheckChar) < 0 Then Return True
        Return False
    End Function

    Friend Structure NumInf
        Dim Num As Decimal
        Dim Length As Integer
    End Structure

    ''' <summary>
    ''' Reads the digits from StartPos: "ab0123x" at 2 gives Num 123 and Length 4, with the leading
    ''' zero counted in Length. No digit there, or a run too long for Decimal, gives Num -1 and
    ''' Length 0.
    ''' </summary>
    Friend Function GetNum(ByRef FileName As String, ByRef StartPos As Integer) As NumInf
        Dim Num As Decimal
        Dim Data As String = ""
        For I As Integer = StartPos To FileName.Count - 1
            If IsMatch(FileName(I), "0"c, "9"c) = False Then Exit For
            Data += FileName(I)
        Next
        If Decimal.TryParse(Data, Num) Then
            Dim Result As New NumInf
            Result.Num = Num
            Result.Length = Data.Count
            Return Result
        End If
        Dim NoneResult As New NumInf
        NoneResult.Num = -1
        NoneResult.Length = 0
        Return NoneResult
    End Function

    Friend Function MatchNum(ByRef FileName As String, ByRef pos As Integer, _
        ByRef FromS As Decimal, ByRef ToS As Decimal) As Boolean
        Dim Data As String = ""
        For I As Integer = pos To FileName.Count - 1
            If IsMatch(FileName(I), "0"c, "9"c) = False Then Exit For
            Data += FileName(I)
        Next
        ' At least one digit must be at pos, because an empty run makes CDec throw.
        Dim Num As Decimal = CDec(Data)
        If Num >= FromS AndAlso Num <= ToS Then Return True
        Return False
    End Function
#End Region

#Region "Operation"

    ''' <summary>
    ''' Converts to Traditional Chinese. When that leaves the character unchanged, it is converted
    ''' to Simplified instead, so a call toggles the character's script.
    ''' </summary>
    Friend Function ExchangeChSimpleComplex(ByVal OData As Char) As String
        Dim TempStr As String = StrConv(OData, vbTraditionalChinese)
        If String.Equals(TempStr, CStr(OData)) Then
            Return StrConv(OData, vbSimplifiedChinese)
        Else
            Return TempStr
        End If
    End Function

    Friend Function ExchangeLetterBig(ByVal OData As Char) As String
        If IsMatch(OData, "a"c, "z"c) Then
            ' Lowercase ASCII letters sit 32 above their capitals: 'a' (97) becomes 'A' (65).
            ' Other characters, including non-ASCII letters, pass through unchanged.
            Return Chr(Asc(OData) - 32)
        Else
            Return OData
        End If
    End Function

    Friend Function ExchangeLetterLit(ByVal OData As Char) As String
        If IsMatch(OData, "A"c, "Z"c) Then
            Return Chr(Asc(OData) + 32)
        Else
            Return OData
        End If
    End Function

    ''' <summary>
    ''' Swaps the case of ASCII letters only, using the same offset of 32.
    ''' </summary>
    Friend Function ExchangeLetterAa(ByVal OData As Char) As String
        If IsMatch(OData, "a"c, "z"c) Then
            Return Chr(Asc(OData) - 32)
        ElseIf IsMatch(OData, "A"c, "Z"c) Then
            Return Chr(Asc(OData) + 32)
        Else
            Return OData
        End If
    End Function

    ''' <summary>
    ''' Left-pads OData to Fill characters, cycling through Content from its first character. "7"
    ''' with Fill 3 and Content "0" gives "007", while Content "ab" gives "ba7". With Fill 0, or a
    ''' string already that long, the input is returned unchanged. Content must be non-empty
    ''' whenever padding is needed.
    ''' </summary>
    Friend Function CompleteString(ByRef OData As String, ByRef Fill As Integer, ByRef Content As String) As String
        Dim RData As String = OData
        Dim CIndex As Integer = 0
        Select Case Fill
            Case 0
                Return OData
            Case Else
                Do While RData.Count < Fill
                    RData = Content(CIndex) + RData
                    CIndex += 1
                    If CIndex = Content.Count Then CIndex = 0
                Loop
        End Select
        Return RData
    End Function

#End Region

    ''' <summary>
    ''' Below 1024 bytes the size is shown in B. Otherwise it is divided by 1024 until it falls
    ''' below 1,048,576, the count of divisions picks the unit, and a final division by 1024 gives
    ''' the shown figure. For example, 3,145,728 becomes 3072 with Index 1, giving "3Mb".
    ''' </summary>
    Friend Function TransformLength(ByVal Length As Long) As String
        If Length < &H400& Then Return Length.ToString + "B"
        Dim Index As Byte = 0
        Do While Length >= &H100000
            Length = Length / &H400
            Index += 1
        Loop
        Dim TempStr As String = Math.Round((Length / &H400), 2).ToString
        Select Case Index
            Case 0
                TempStr += "Kb"
            Case 1
                TempStr += "Mb"
            Case 2
                TempStr += "Gb"
            Case 3
                TempStr += "Tb"
        End Select
        Return TempStr
    End Function

    ''' <summary>
    ''' Enables or disables each control directly on the form. While the form is disabled,
    ''' PictureWait is enabled and shown, and it is hidden again on enabling.
    ''' </summary>
    Friend Sub SetFormState(ByRef Owner As FormMain, ByVal State As Boolean)
        With Owner
            Dim Ctl As Control
            If State Then
                For Each Ctl In .Controls
                    Ctl.Enabled = True
                Next
                .PictureWait.Visible = False
            Else
                For Each Ctl In .Controls
                    Ctl.Enabled = False
                Next
                .PictureWait.Enabled = True
                .PictureWait.Visible = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Inside the body the function's name serves as the running total, while MathFolderLength(I)
    ''' with an argument is a recursive call adding each subfolder's size before the folder's own
    ''' files.
    ''' </summary>
    Friend Function MathFolderLength(ByRef Folder As String) As Decimal
        MathFolderLength = 0
        For Each I As String In Directory.GetDirectories(Folder)
            MathFolderLength += MathFolderLength(I)
        Next
        For Each I As String In Directory.GetFiles(Folder)
            MathFolderLength += New FileInfo(I).Length
        Next
    End Function

    ''' <summary>
    ''' Copies the tree depth first, creating each target folder if it is missing. File.Copy without
    ''' overwrite throws if a file of that name already exists in the target.
    ''' </summary>
    Friend Sub CopyDirectory(ByRef sourceDirName As String, ByRef destDirName As String)
        If Directory.Exists(destDirName) = False Then
            Directory.CreateDirectory(destDirName)
        End If

        For Each I As String In Directory.GetDirectories(sourceDirName)
            CopyDirectory(I, destDirName + "\" + GetM(I))
        Next
        For Each I As String In Directory.GetFiles(sourceDirName)
            File.Copy(I, destDirName + "\" + GetM(I))
        Next
    End Sub

End Module
