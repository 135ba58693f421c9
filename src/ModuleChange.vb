' Renames the main form's chosen files or folders to the names typed in its list, on a background
' thread. Items come from the checked entries when Check is ticked, or else from the selected
' ones. Each item's Tag holds its current path and its Text holds its new name. RegularChange
' rejects duplicate names, asks for confirmation, locks the form and starts Do_RegularFileChange
' through BeginInvoke. That worker moves every item into a numbered temporary folder and then out
' to its new name. On success it queues RegularChanged onto the form's thread, and RegularEnded
' shows any error and queues the same restore.
Imports System.Windows.Forms
Imports System.IO

Module ModuleChange
    Private Delegate Sub NameChanged(ByRef Owner As FormMain)
    Private Delegate Sub DoRChange(ByRef Owner As FormMain, ByRef OldNames() As String, _
        ByRef NewNames() As String, ByVal IsFile As Boolean, ByVal CompleteCallBack As NameChanged)

    ''' <summary>
    ''' Returns the current paths from each item's Tag, in collection order. GetNewNames walks the
    ''' same collection, so the two arrays line up index by index. When nothing is chosen, the array
    ''' is empty.
    ''' </summary>
    Private Function GetOldNames(ByRef Owner As FormMain) As String()
        Dim I As Integer = 0
        If Owner.Check.Checked Then
            Dim TempArray(Owner.ListFiles.CheckedItems.Count - 1) As String
            For Each Item As ListViewItem In Owner.ListFiles.CheckedItems
                TempArray(I) = Item.Tag
                I += 1
            Next
            Return TempArray
        Else
            Dim TempArray(Owner.ListFiles.SelectedItems.Count - 1) As String
            For Each Item As ListViewItem In Owner.ListFiles.SelectedItems
                TempArray(I) = Item.Tag
                I += 1
            Next
            Return TempArray
        End If
    End Function

    ''' <summary>
    ''' Takes each item's Text as its new bare name, paired by index with the paths from
    ''' GetOldNames.
    ''' </summary>
    Private Function GetNewNames(ByRef Owner As FormMain) As String()
        Dim I As Integer = 0
        If Owner.Check.Checked Then
            Dim TempArray(Owner.ListFiles.CheckedItems.Count - 1) As String
            For Each Item As ListViewItem In Owner.ListFiles.CheckedItems
                TempArray(I) = Item.Text
                I += 1
            Next
            Return TempArray
        Else
            Dim TempArray(Owner.ListFiles.SelectedItems.Count - 1) As String
            For Each Item As ListViewItem In Owner.ListFiles.SelectedItems
                TempArray(I) = Item.Text
                I += 1
            Next
            Return TempArray
        End If
    End Function

    Friend Sub RegularChange(ByRef Owner As FormMain)
        Dim NewNames() As String = GetNewNames(Owner)
        ' Any repeated new name, in any letter case, stops the whole run before anything is moved.
        For I As Integer = 0 To NewNames.Count - 2
            For J As Integer = I + 1 To NewNames.Count - 1
                If LCase(NewNames(I)) = LCase(NewNames(J)) Then
                    MsgBox("修改的文件名有重复，请修改后再开始改名！", MsgBoxStyle.OkOnly, "文件名重复")
                    Exit Sub
                End If
            Next
        Next

        If MsgBox("即将开始改名，确认开始吗？", MsgBoxStyle.YesNo, "开始改名") = MsgBoxResult.No Then
            Exit Sub
        End If

        ' Both sorters are cleared while the worker runs, and RegularChanged sets LSorter0 back
        ' afterwards.
        SetFormState(Owner, False)
        Owner.ListFolder.ListViewItemSorter = Nothing
        Owner.ListFiles.ListViewItemSorter = Nothing
        Dim DOREGULAR As New DoRChange(AddressOf Do_RegularFileChange)
        Dim DO_NEXT As New NameChanged(AddressOf RegularChanged)
        ' The form is passed as the async state so that RegularEnded can reach it, and DO_NEXT is
        ' the callback the worker queues when it succeeds.
        DOREGULAR.BeginInvoke(Owner, GetOldNames(Owner), GetNewNames(Owner), Owner.RadioFile.Checked, DO_NEXT, AddressOf RegularEnded, Owner)
    End Sub

    ''' <summary>
    ''' Ends the worker, whose state is the form: an error it threw is shown, and the form is given
    ''' back.
    ''' </summary>
    Private Sub RegularEnded(ByVal Result As IAsyncResult)
        Try
            ' EndInvoke rethrows any exception from Do_RegularFileChange. The three Nothing
            ' arguments fill its three ByRef parameters.
            CType(CType(Result, Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate, DoRChange).EndInvoke(Nothing, Nothing, Nothing, Result)
        Catch ex As Exception
            MsgBox("在改名时遇到错误：" & vbCrLf & ex.Message & vbCrLf & "操作已终止！", , "错误")
            Dim Owner As FormMain = Result.AsyncState
            ' The completion callback runs on a thread-pool thread, so the restore is queued onto
            ' the form's own thread.
            Owner.BeginInvoke(New NameChanged(AddressOf RegularChanged), Owner)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the form's thread after a run finishes or fails. It unlocks the controls, restores
    ''' sorting and disables ButtonSaveChange.
    ''' </summary>
    Private Sub RegularChanged(ByRef Owner As FormMain)
        Call SetFormState(Owner, True)
        Owner.ListFolder.ListViewItemSorter = Owner.LSorter0
        Owner.ListFiles.ListViewItemSorter = Owner.LSorter0
        Owner.ButtonSaveChange.Enabled = False
    End Sub

    Private Sub Do_RegularFileChange(ByRef Owner As FormMain, ByRef OldNames() As String, ByRef NewNames() As String, ByVal IsFile As Boolean, ByVal CompleteCallBack As NameChanged)
        ' The temporary folder sits at the root of the first item's drive. For "D:\a\b.txt", Left
        ' gives "D:\", so the base is "D:\SlMoving", and the first free numbered name, such as
        ' "D:\SlMoving0", is created.
        Dim TempFolder As String = Left(OldNames(0), 3) + "SlMoving"
        Dim Index As Integer = 0
        Do While Directory.Exists(TempFolder & Index.ToString)
            Index += 1
        Loop
        Directory.CreateDirectory(TempFolder & Index.ToString)
        TempFolder = TempFolder & Index.ToString + "\"

        ' Every new name is placed in the first item's parent folder; "D:\a\b.txt" gives "D:\a\".
        Dim ParentFolder As String = GetP(OldNames(0), "\") & "\"
        ' Origins keeps the original paths, because OldNames is overwritten with the temporary
        ' paths during the first pass.
        Dim Origins() As String = OldNames.Clone
        Try
            If IsFile Then
                For I As Integer = 0 To OldNames.Count - 1
                    ' The first pass parks each item under its index, which frees every old name.
                    ' A new name equal to another item's old name, such as a swap of a and b, then
                    ' cannot clash in the second pass.
                    File.Move(OldNames(I), TempFolder & I.ToString)
                    OldNames(I) = TempFolder & I.ToString
                Next
                For I As Integer = 0 To OldNames.Count - 1
                    File.Move(OldNames(I), ParentFolder & NewNames(I))
                Next
            Else
                For I As Integer = 0 To OldNames.Count - 1
                    Directory.Move(OldNames(I), TempFolder & I.ToString)
                    OldNames(I) = TempFolder & I.ToString
                Next
                For I As Integer = 0 To OldNames.Count - 1
                    Directory.Move(OldNames(I), ParentFolder & NewNames(I))
                Next
            End If
        Catch
            ' A failed move leaves the items still in the temporary folder to go back to their old
            ' names; the error is then handed on to RegularEnded.
            For I As Integer = 0 To Origins.Count - 1
                ' Any index still present under its temporary name is moved back to its original
                ' path, whether it is a file or a folder.
                If File.Exists(TempFolder & I.ToString) Then File.Move(TempFolder & I.ToString, Origins(I))
                If Directory.Exists(TempFolder & I.ToString) Then Directory.Move(TempFolder & I.ToString, Origins(I))
            Next
            Throw
        Finally
            ' The trailing backslash is trimmed and the folder is deleted after both success and
            ' failure. A non-recursive Directory.Delete requires the folder to be empty.
            Directory.Delete(Left(TempFolder, TempFolder.Count - 1))
        End Try

        Owner.BeginInvoke(CompleteCallBack, Owner)
    End Sub
End Module
