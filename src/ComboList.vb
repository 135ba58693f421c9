' A user control that holds rows (ComboLine objects, kept in a ComboLinesCollection) of combo
' boxes and republishes their activity as public events, each tagged with a ComboPos giving the
' row and the position in it. Friend Cmb* and Line* methods are the only way the public events are
' raised, so assembly code reports through them. The context menu handlers read the ComboPos
' stored in ContextComboEdit.Tag and insert or remove a combo or a whole row next to the clicked
' spot. The removing hooks return the Cancel flag set by handlers so the caller can abort the
' removal.
Imports System.Windows.Forms

''' <summary>
''' Makes Combo_IndexChanged the event the designer wires up when the control is double-clicked.
''' </summary>
<System.ComponentModel.DefaultEventAttribute("Combo_IndexChanged")> _
Public Class ComboList

    ''' <summary>
    ''' Built in the constructor with a reference back to this control and exposed read-only through
    ''' Lines, so callers can use it but cannot replace it.
    ''' </summary>
    Private ComboLines As ComboLinesCollection
    Friend Const ComboHeight As Integer = 20

#Region "事件参数"
    ''' <summary>
    ''' Identifies one combo by its row and its index in that row. As a structure it is copied on
    ''' assignment, and the events pass it ByRef so a handler's changes reach the raiser's copy.
    ''' </summary>
    Public Structure ComboPos
        Dim Lin As ComboLine
        Dim Ind As Integer
    End Structure

#End Region
#Region "事件"
    ''' <summary>
    ''' CMB的文本被改变是发生（一个CMB中的任何项选择是都会发生）
    ''' </summary>
    ''' <param name="sender">包含发生事件的ComboBox及其位置</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event Combo_TextChanged(ByRef sender As ComboPos, ByVal e As EventArgs)
    ''' <summary>
    ''' Visual Basic allows RaiseEvent only inside the declaring class, so each Friend relay lets
    ''' other assembly code fire the matching public event.
    ''' </summary>
    Friend Sub CmbTextChanged(ByRef sender As ComboPos, ByVal e As EventArgs)
        RaiseEvent Combo_TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' 当发生鼠标的上升沿是发生
    ''' </summary>
    ''' <param name="sender">包含发生事件的ComboBox及其位置</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event Combo_MouseUp(ByRef sender As ComboPos, ByVal e As System.Windows.Forms.MouseEventArgs)   ' MouseUp
    Friend Sub CmbMouseUp(ByRef sender As ComboPos, ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent Combo_MouseUp(sender, e)
    End Sub

    ''' <summary>
    ''' CMB的项选择被更改是发生,也就是，在一个CMB中选择了不同的项是发生
    ''' </summary>
    ''' <param name="sender">包含发生事件的ComboBox及其位置</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event Combo_IndexChanged(ByRef sender As ComboPos, ByVal e As EventArgs) ' SelectedIndexChanged
    Friend Sub CmbIndexChanged(ByRef sender As ComboPos, ByVal e As EventArgs)
        RaiseEvent Combo_IndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' 当CMB的下拉选择事件返回是发生
    ''' </summary>
    ''' <param name="sender">包含发生事件的ComboBox及其位置</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event Combo_DropDownClosed(ByRef sender As ComboPos, ByVal e As EventArgs)
    Friend Sub CmbDropDownClosed(ByRef sender As ComboPos, ByVal e As EventArgs)
        RaiseEvent Combo_DropDownClosed(sender, e)
    End Sub

    ''' <summary>
    ''' 当CMB被单击时发生（使用鼠标单击或者回车或空格时发生）
    ''' </summary>
    ''' <param name="sender">包含发生事件的ComboBox及其位置</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event Combo_Click(ByRef sender As ComboPos, ByVal e As EventArgs)
    Friend Sub CmbClick(ByRef sender As Object, ByVal e As EventArgs)
        RaiseEvent Combo_Click(sender, e)
    End Sub

    ''' <summary>
    ''' CMB被添加时发生
    ''' </summary>
    ''' <param name="sender">包含发生事件的ComboBox及其位置</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event Combo_Add(ByRef sender As ComboPos, ByVal e As EventArgs)
    Friend Sub CmbAdd(ByRef sender As ComboPos, ByVal e As EventArgs)
        RaiseEvent Combo_Add(sender, e)
    End Sub

    ''' <summary>
    ''' CMB在准备被删除前发生
    ''' </summary>
    ''' <param name="sender">包含发生事件的ComboBox及其位置</param>
    ''' <param name="Cancel">是否取消该操作</param>
    ''' <remarks></remarks>
    Public Event Combo_Removing(ByRef sender As ComboPos, ByRef Cancel As Boolean)
    ''' <summary>
    ''' Refreshes before asking handlers, then returns Cancel as they left it through ByRef. With
    ''' several handlers the last one to write it decides, and False means the removal goes ahead.
    ''' </summary>
    Friend Function CmbRemoving(ByRef sender As ComboPos, ByRef Cancel As Boolean) As Boolean
        Me.Refresh()
        RaiseEvent Combo_Removing(sender, Cancel)
        Return Cancel
    End Function
    ''' <summary>
    ''' CMB被删除时发生
    ''' </summary>
    ''' <param name="sender">包含发生事件的ComboBox及其位置</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event Combo_Removed(ByRef sender As ComboPos, ByVal e As EventArgs)
    Friend Sub CmbRemoved(ByRef sender As ComboPos, ByVal e As EventArgs)
        Me.Refresh()
        RaiseEvent Combo_Removed(sender, e)
    End Sub

    ''' <summary>
    ''' LINE被添加时发生
    ''' </summary>
    ''' <param name="sender">发生事件的LINE</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event Line_Add(ByRef sender As ComboLine, ByVal e As EventArgs)
    Friend Sub LineAdd(ByRef sender As ComboLine, ByVal e As EventArgs)
        RaiseEvent Line_Add(sender, e)
    End Sub

    ''' <summary>
    ''' LINE即将被删除时发生
    ''' </summary>
    ''' <param name="sender">发生事件的LINE</param>
    ''' <param name="Cancel">是否取消该操作</param>
    ''' <remarks></remarks>
    Public Event Line_Removing(ByRef sender As ComboLine, ByRef Cancel As Boolean)
    ''' <summary>
    ''' Same contract as CmbRemoving, but for a whole row: a True result tells the caller to keep
    ''' the row.
    ''' </summary>
    Friend Function LineRemoving(ByRef sender As ComboLine, ByRef Cancel As Boolean) As Boolean
        Me.Refresh()
        RaiseEvent Line_Removing(sender, Cancel)
        Return Cancel
    End Function
#End Region

    ''' <summary>
    ''' InitializeComponent must run first so the designer-created menu and controls exist before
    ''' the row collection is built around this control.
    ''' </summary>
    Public Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        ComboLines = New ComboLinesCollection(Me)

    End Sub

    Public ReadOnly Property Lines() As ComboLinesCollection
        Get
            Return ComboLines
        End Get
    End Property

    ''' <summary>
    ''' Inserts a new row before BeforeIndex. The menu passes the clicked row's Index to add above
    ''' it, and Index + 1 to add below, so clicking row 2 gives 2 or 3.
    ''' </summary>
    Public Overloads Function AddLine(ByVal BeforeIndex As Integer) As ComboLine
        Return ComboLines.Add(BeforeIndex)
    End Function

#Region "菜单事件"
    Private Sub 向左添加一项LToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 向左添加一项LToolStripMenuItem.Click
        ' All menu handlers need Tag to hold a ComboPos for the clicked combo; with no value
        ' there, p.Lin is Nothing and the call fails.
        Dim p As ComboPos = Me.ContextComboEdit.Tag
        ' Left insertion passes the clicked index itself and right insertion passes Ind + 1, so
        ' for a combo at index 2 the new one is requested at 2 or 3.
        p.Lin.InsertCombo(p.Ind, -1)
    End Sub

    Private Sub 向右添加一项RToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 向右添加一项RToolStripMenuItem.Click
        Dim p As ComboPos = Me.ContextComboEdit.Tag
        p.Lin.InsertCombo(p.Ind + 1, -1)
    End Sub

    Private Sub 删除项DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除项DToolStripMenuItem.Click
        Dim p As ComboPos = Me.ContextComboEdit.Tag
        p.Lin.RemoveCombo(p.Ind)
    End Sub

    Private Sub 向上添加一列UToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 向上添加一列UToolStripMenuItem.Click
        Dim p As ComboPos = Me.ContextComboEdit.Tag
        AddLine(p.Lin.Index)
    End Sub

    Private Sub 向下添加一列DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 向下添加一列DToolStripMenuItem.Click
        Dim p As ComboPos = Me.ContextComboEdit.Tag
        AddLine(p.Lin.Index + 1)
    End Sub

    Private Sub 删除列KToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除列KToolStripMenuItem.Click
        Dim p As ComboPos = Me.ContextComboEdit.Tag

        ' Removes the whole row containing the clicked combo, found by its current Index.
        ComboLines.Remove(p.Lin.Index)
    End Sub
#End Region

End Class
