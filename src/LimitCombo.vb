' A list control that drops typed characters listed in ForbiddenString and colours its text:
' SelectItemColor while an item is selected, the user's own fore colour otherwise. OldForeColor
' remembers the last colour set from outside. IsOwnerChange marks colour changes the control makes
' itself, so OnForeColorChanged does not store them as the user's colour.
Imports System.ComponentModel

Public Class LimitCombo
#Region "属性"
    ''' <summary>
    ''' Starts as an empty list, so no key is blocked until characters are added.
    ''' </summary>
    Private ForbidStr As List(Of Char)
    <Browsable(True)> _
    Public Property ForbiddenString() As List(Of Char)
        Get
            Return ForbidStr
        End Get
        Set(ByVal value As List(Of Char))
            ForbidStr = value
        End Set
    End Property

    Private WithEvents SToolTip As ToolTip
    <Browsable(True)> _
      Public Property ToolTipText() As String
        Get
            ' The text lives in the private ToolTip, keyed to this control.
            Return SToolTip.GetToolTip(Me)
        End Get
        Set(ByVal value As String)
            SToolTip.SetToolTip(Me, value)
        End Set
    End Property

    Private _SelectItemColor As Color = Color.Blue
    <Browsable(True)> _
    Public Property SelectItemColor() As Color
        Get
            Return _SelectItemColor
        End Get
        Set(ByVal value As Color)
            _SelectItemColor = value
        End Set
    End Property
#End Region

#Region "事件"
    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

        ForbidStr = New List(Of Char)
        ' Captures the starting colour so unselected text can revert to it.
        OldForeColor = Me.ForeColor

        SToolTip = New ToolTip
        SToolTip.AutoPopDelay = 50000
        SToolTip.AutomaticDelay = 1500
    End Sub
    Private OldForeColor As System.Drawing.Color
    Private IsOwnerChange As Boolean = False

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        For Each Forbidden As Char In ForbidStr
            If e.KeyChar = Forbidden Then
                ' Clearing the character and marking it handled stops it being entered, while the
                ' base call still lets KeyPress handlers see it.
                e.KeyChar = ChrW(0)
                e.Handled = True
                Exit For
            End If
        Next
        MyBase.OnKeyPress(e)
    End Sub

    Protected Overrides Sub OnForeColorChanged(ByVal e As System.EventArgs)
        MyBase.OnForeColorChanged(e)
        ' Only outside changes update OldForeColor; the flag is then cleared so the next outside
        ' change is recorded.
        If Not IsOwnerChange Then
            OldForeColor = Me.ForeColor
        End If
        IsOwnerChange = False
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)
        ' SelectedIndex -1 means the text matches no chosen item, for example typed text, so the
        ' saved colour returns; picking item 0 switches to SelectItemColor.
        If Me.SelectedIndex = -1 Then
            IsOwnerChange = True
            Me.ForeColor = OldForeColor
        Else
            IsOwnerChange = True
            Me.ForeColor = Me.SelectItemColor
        End If
        ' A color that was already set raises no change, so the flag is cleared here too.
        IsOwnerChange = False
    End Sub
#End Region

End Class
