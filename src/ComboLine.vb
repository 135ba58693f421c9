''' <summary>
''' The rows of a ComboList. Rows stack from the top of the control and are laid out again whenever
''' one is added or removed.
''' </summary>
Public Class ComboLinesCollection
    Private Owner As ComboList
    Private LineList As New List(Of ComboLine)
    Private _IntervalValue As Integer = 6

    Friend Sub New(ByVal Owner As ComboList)
        Me.Owner = Owner
    End Sub

    ''' <summary>
    ''' The gap in pixels between boxes and between lines.
    ''' </summary>
    Public Property IntervalValue() As Integer
        Get
            Return _IntervalValue
        End Get
        Set(ByVal value As Integer)
            _IntervalValue = value
            LayoutLines()
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return LineList.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As ComboLine
        Get
            Return LineList(Index)
        End Get
    End Property

    Friend Function IndexOf(ByVal Line As ComboLine) As Integer
        Return LineList.IndexOf(Line)
    End Function

    ''' <summary>
    ''' Appends a line, or inserts it at BeforeIndex, and raises the owner's Line_Add for it.
    ''' </summary>
    Public Function Add(Optional ByVal BeforeIndex As Integer = -1) As ComboLine
        Dim NewLine As New ComboLine(Owner)
        If BeforeIndex < 0 OrElse BeforeIndex > LineList.Count Then
            LineList.Add(NewLine)
        Else
            LineList.Insert(BeforeIndex, NewLine)
        End If
        LayoutLines()
        Owner.LineAdd(NewLine, EventArgs.Empty)
        Return NewLine
    End Function

    ''' <summary>
    ''' A handler of Line_Removing that sets Cancel keeps the line.
    ''' </summary>
    Public Sub Remove(ByVal Index As Integer)
        Dim OldLine As ComboLine = LineList(Index)
        If Owner.LineRemoving(OldLine, False) Then Exit Sub
        OldLine.Clear()
        OldLine.EnableAddLineButton = False
        OldLine.EnableRemoveLineButton = False
        LineList.RemoveAt(Index)
        LayoutLines()
    End Sub

    Friend Sub LayoutLines()
        For Each Line As ComboLine In LineList
            Line.LayoutCombos()
        Next
    End Sub
End Class

''' <summary>
''' One row of boxes. Every box reports its events to the owner with its line and its index in it.
''' </summary>
Public Class ComboLine
    Const ComboWidth As Integer = 100
    Private Owner As ComboList
    Private Boxes As New List(Of LimitCombo)
    Private AddLineButton As Button
    Private RemoveLineButton As Button

    Public DefaultComboItems As New List(Of String)
    Public DefaultDropDownStyle As ComboBoxStyle = ComboBoxStyle.DropDown
    Public DefaultForbiddenString As List(Of Char)
    Public DefaultToolTipText As String
    ''' <summary>
    ''' A right click on a box opens the owner's ContextComboEdit while this is on.
    ''' </summary>
    Public EnableContextMenu As Boolean = True

    Friend Sub New(ByVal Owner As ComboList)
        Me.Owner = Owner
    End Sub

    Public ReadOnly Property Index() As Integer
        Get
            Return Owner.Lines.IndexOf(Me)
        End Get
    End Property

    Public ReadOnly Property ComboCount() As Integer
        Get
            Return Boxes.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal i As Integer) As LimitCombo
        Get
            Return Boxes(i)
        End Get
    End Property

    Public ReadOnly Property Combos(ByVal i As Integer) As LimitCombo
        Get
            Return Boxes(i)
        End Get
    End Property

    Public Function AddCombo(ByVal SelectedIndex As Integer) As LimitCombo
        Return InsertCombo(Boxes.Count, SelectedIndex)
    End Function

    ''' <summary>
    ''' The new box gets the line's defaults and then SelectedIndex (-1 for none), and Combo_Add is
    ''' raised for it.
    ''' </summary>
    Public Function InsertCombo(ByVal BeforeIndex As Integer, ByVal SelectedIndex As Integer) As LimitCombo
        Dim Cmb As New LimitCombo
        Cmb.DropDownStyle = DefaultDropDownStyle
        If DefaultForbiddenString IsNot Nothing Then Cmb.ForbiddenString = DefaultForbiddenString
        Cmb.ToolTipText = DefaultToolTipText
        Cmb.Items.AddRange(DefaultComboItems.ToArray)
        Cmb.Size = New Size(ComboWidth, ComboList.ComboHeight)
        AddHandler Cmb.TextChanged, Sub(s As Object, e As EventArgs) Owner.CmbTextChanged(PosOf(s), e)
        AddHandler Cmb.SelectedIndexChanged, Sub(s As Object, e As EventArgs) Owner.CmbIndexChanged(PosOf(s), e)
        AddHandler Cmb.DropDownClosed, Sub(s As Object, e As EventArgs) Owner.CmbDropDownClosed(PosOf(s), e)
        AddHandler Cmb.Click, Sub(s As Object, e As EventArgs) Owner.CmbClick(PosOf(s), e)
        AddHandler Cmb.MouseUp, AddressOf Combo_MouseUp
        Boxes.Insert(BeforeIndex, Cmb)
        Owner.Controls.Add(Cmb)
        LayoutCombos()
        Cmb.SelectedIndex = SelectedIndex
        Owner.CmbAdd(PosOf(Cmb), EventArgs.Empty)
        Return Cmb
    End Function

    ''' <summary>
    ''' A handler of Combo_Removing that sets Cancel keeps the box.
    ''' </summary>
    Public Sub RemoveCombo(ByVal i As Integer)
        Dim Pos As ComboList.ComboPos = PosOf(Boxes(i))
        If Owner.CmbRemoving(Pos, False) Then Exit Sub
        Boxes(i).Dispose()
        Boxes.RemoveAt(i)
        LayoutCombos()
        Owner.CmbRemoved(Pos, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Empties the line without raising Combo_Removing or Combo_Removed.
    ''' </summary>
    Public Sub Clear()
        For Each Cmb As LimitCombo In Boxes
            Cmb.Dispose()
        Next
        Boxes.Clear()
        LayoutCombos()
    End Sub

    Public Property EnableAddLineButton() As Boolean
        Get
            Return AddLineButton IsNot Nothing
        End Get
        Set(ByVal value As Boolean)
            AddLineButton = SetLineButton(AddLineButton, value, "+", Sub() Owner.AddLine(Index + 1))
        End Set
    End Property

    Public Property EnableRemoveLineButton() As Boolean
        Get
            Return RemoveLineButton IsNot Nothing
        End Get
        Set(ByVal value As Boolean)
            RemoveLineButton = SetLineButton(RemoveLineButton, value, "-", Sub() Owner.Lines.Remove(Index))
        End Set
    End Property

    Private Function SetLineButton(ByVal Btn As Button, ByVal Enable As Boolean, ByVal Text As String, ByVal Action As Action) As Button
        If Enable = (Btn IsNot Nothing) Then Return Btn
        If Enable Then
            Btn = New Button With {.Text = Text, .Size = New Size(ComboList.ComboHeight, ComboList.ComboHeight)}
            AddHandler Btn.Click, Sub() Action()
            Owner.Controls.Add(Btn)
        Else
            Btn.Dispose()
            Btn = Nothing
        End If
        LayoutCombos()
        Return Btn
    End Function

    Private Function PosOf(ByVal Cmb As Object) As ComboList.ComboPos
        Return New ComboList.ComboPos With {.Lin = Me, .Ind = Boxes.IndexOf(Cmb)}
    End Function

    Private Sub Combo_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Right AndAlso EnableContextMenu Then
            Owner.ContextComboEdit.Tag = PosOf(sender)
            Owner.ContextComboEdit.Show(DirectCast(sender, Control), e.Location)
        End If
        Owner.CmbMouseUp(PosOf(sender), e)
    End Sub

    ''' <summary>
    ''' Boxes run left to right, then the line buttons, all offset by the owner's scroll position.
    ''' </summary>
    Friend Sub LayoutCombos()
        Dim Gap As Integer = Owner.Lines.IntervalValue
        Dim X As Integer = Gap + Owner.AutoScrollPosition.X
        Dim Y As Integer = Gap + Index * (ComboList.ComboHeight + Gap) + Owner.AutoScrollPosition.Y
        For Each Ctl As Control In Boxes.Cast(Of Control).Concat({AddLineButton, RemoveLineButton})
            If Ctl Is Nothing Then Continue For
            Ctl.Location = New Point(X, Y)
            X += Ctl.Width + Gap
        Next
    End Sub
End Class
