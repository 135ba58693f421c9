' Builds new names for a list of files or folders from an ordered list of ChooseData pieces and
' hands the results back to the main form. For each name, every piece is appended in list order: a
' constant, part of the path, a running number or a formatted timestamp. IsFile chooses between
' two numberings of the piece kinds. The finished array goes to CompleteCallBack through the
' form's BeginInvoke, so the callback runs on the form's thread.
Imports System.IO
Module ModuleTmpChange
    ''' <summary>
    ''' Matches TempChangeCommon's signature so that it can be called through a delegate.
    ''' </summary>
    Friend Delegate Sub DoTmpChangeCommon(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal Data() As ChooseData, ByVal IsFile As Boolean, ByVal CompleteCallBack As DoTmpChangeName)
    Friend Delegate Sub DoTmpChangeName(ByRef Owner As FormMain, ByRef RtNames() As String)

    Friend Sub TempChangeCommon(ByRef Owner As FormMain, ByRef FileNames() As String, ByVal Data() As ChooseData, ByVal IsFile As Boolean, ByVal CompleteCallBack As DoTmpChangeName)
        ' Holds one result per input name, in the same order. Each starts as Nothing, which VB
        ' concatenation treats as empty text.
        Dim Rtn(FileNames.Count - 1) As String
        If IsFile = True Then
            For I1 As Integer = 0 To FileNames.Count - 1
                For I2 As Integer = 0 To Data.Count - 1
                    Select Case Data(I2).Index
                        Case -1 '常量
                            Rtn(I1) += Data(I2).Data
                        Case 0 '主文件名
                            ' Applies GetM to the path with "\", then GetP to that result with
                            ' ".".
                            Rtn(I1) += GetP(GetM(FileNames(I1), "\"), ".")
                        Case 1 '扩展名
                            Dim tmpStr As String
                            ' When this yields no text, Continue For moves on to the next piece,
                            ' so no lone dot is appended.
                            tmpStr = GetM(GetM(FileNames(I1), "\"), ".")
                            If tmpStr = "" Then
                                Continue For
                            Else
                                Rtn(I1) += "." & tmpStr
                            End If
                        Case 2 '序号
                            ' The number is the name's position plus the start value in Data(0):
                            ' with start 1, the third name (I1 = 2) gets 3. CompleteString then
                            ' pads it to width Data(1) with Data(2). Integer.Parse throws on
                            ' settings that are not numeric.
                            Dim tmpint As Integer = I1 + Integer.Parse(Data(I2).Data(0))
                            Dim tmpstr As String = tmpint.ToString
                            Dim tmpiBit As Integer = Integer.Parse(Data(I2).Data(1))
                            Dim tmpcha As String = Data(I2).Data(2)
                            Rtn(I1) += CompleteString(tmpstr, tmpiBit, tmpcha)
                        Case 3 '时间
                            ' Data(0) picks creation, last write or last access time, and Data(1)
                            ' is its format string. Any other choice appends nothing.
                            Select Case Data(I2).Data(0)
                                Case "0"
                                    Rtn(I1) += New FileInfo(FileNames(I1)).CreationTime.ToString(Data(I2).Data(1))
                                Case "1"
                                    Rtn(I1) += New FileInfo(FileNames(I1)).LastWriteTime.ToString(Data(I2).Data(1))
                                Case "2"
                                    Rtn(I1) += New FileInfo(FileNames(I1)).LastAccessTime.ToString(Data(I2).Data(1))
                            End Select
                    End Select

                Next
            Next
        Else
            For I1 As Integer = 0 To FileNames.Count - 1
                For I2 As Integer = 0 To Data.Count - 1
                    Select Case Data(I2).Index
                        Case -1 '常量
                            Rtn(I1) += Data(I2).Data
                        Case 0 '全体
                            ' For folders, index 0 takes GetM of the whole path, and numbering and
                            ' time sit one index lower than they do for files.
                            Rtn(I1) += GetM(FileNames(I1), "\")
                        Case 1 '序号
                            Dim tmpint As Integer = I1 + Integer.Parse(Data(I2).Data(0))
                            Dim tmpstr As String = tmpint.ToString
                            Dim tmpiBit As Integer = Integer.Parse(Data(I2).Data(1))
                            Dim tmpcha As String = Data(I2).Data(2)
                            Rtn(I1) += CompleteString(tmpstr, tmpiBit, tmpcha)
                        Case 2 '时间
                            Select Case Data(I2).Data(0)
                                Case "0"
                                    Rtn(I1) += New DirectoryInfo(FileNames(I1)).CreationTime.ToString(Data(I2).Data(1))
                                Case "1"
                                    Rtn(I1) += New DirectoryInfo(FileNames(I1)).LastWriteTime.ToString(Data(I2).Data(1))
                                Case "2"
                                    Rtn(I1) += New DirectoryInfo(FileNames(I1)).LastAccessTime.ToString(Data(I2).Data(1))
                            End Select
                    End Select
                Next
            Next
        End If
        ' BeginInvoke returns at once, and the callback runs later on the thread that owns Owner's
        ' handle.
        Owner.BeginInvoke(CompleteCallBack, Owner, Rtn)
    End Sub
End Module
