''' <summary>
''' Shows one data tree in a dialog, shows how many tagged entries it holds, and keeps OK disabled
''' unless the tree can be accepted; both buttons only set DialogResult. MathCount and HaveRepeat
''' each walk the tree recursively.
''' </summary>
Public Class FormClassifyInf
    Public Sub New(ByRef DataNode As TreeNode)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        TreeInf.Nodes.Add(DataNode)
        LabelFileCount.Text = MathCount(DataNode)
        ' OK stays off for a childless root, or for repeated or blank names anywhere below it.
        If DataNode.Nodes.Count = 0 OrElse HaveRepeat(DataNode) Then
            ButtonOK.Enabled = False
        End If
        DataNode.Expand()
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Private Function MathCount(ByRef Node As TreeNode) As Integer
        MathCount = 0
        For Each RT As TreeNode In Node.Nodes
            ' An untagged node is a group, so its own tagged descendants are counted instead; a
            ' group holding two tagged nodes plus one tagged sibling gives 3.
            If RT.Tag Is Nothing Then
                MathCount = MathCount + MathCount(RT)
            Else
                MathCount = MathCount + 1
            End If
        Next
    End Function
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Function HaveRepeat(ByRef RTNode As TreeNode) As Boolean
        ' Compares each pair of siblings once; with fewer than two children nothing runs.
        For i As Integer = 0 To RTNode.Nodes.Count - 2
            For u As Integer = i + 1 To RTNode.Nodes.Count - 1
                If RTNode.Nodes(i).Text = RTNode.Nodes(u).Text Then
                    Return True
                End If
            Next
        Next
        For Each Node As TreeNode In RTNode.Nodes
            ' Blank text fails here, checked per level while descending.
            If Node.Text = "" OrElse HaveRepeat(Node) Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
