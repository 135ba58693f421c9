Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's forms as a user would: raises the controls' own events, answers the
''' dialogs they open and waits for the background work to come back to the form.
''' </summary>
Friend Module Ui
    ''' <summary>
    ''' A new folder under the system's temporary folder, holding the given files (a name ending in
    ''' / is a folder).
    ''' </summary>
    Friend Function MakeFolder(ParamArray Entries() As String) As String
        Dim Root As String = Path.Combine(Path.GetTempPath, "renamer-" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(Root)
        For Each Entry As String In Entries
            Dim Full As String = Path.Combine(Root, Entry)
            If Entry.EndsWith("/") Then
                Directory.CreateDirectory(Full)
            Else
                Directory.CreateDirectory(Path.GetDirectoryName(Full))
                File.WriteAllText(Full, Entry)
            End If
        Next
        Return Root
    End Function

    ''' <summary>
    ''' The main window, shown as the program shows it, listing Folder.
    ''' </summary>
    Friend Function Open(Optional ByVal Folder As String = Nothing) As FormMain
        If Not TypeOf SynchronizationContext.Current Is WindowsFormsSynchronizationContext Then
            SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        End If
        Dim Main As New FormMain
        Main.Show()
        WaitIdle(Main)
        If Folder IsNot Nothing Then GoTo_(Main, Folder)
        Return Main
    End Function

    ''' <summary>
    ''' Types Folder into the path box and presses Enter.
    ''' </summary>
    Friend Sub GoTo_(ByVal Main As FormMain, ByVal Folder As String)
        Main.TextPath.Text = Folder
        Raise(Main.TextPath, "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Enter)))
        WaitIdle(Main)
    End Sub

    ''' <summary>
    ''' Calls a control's protected On... method, which raises the event as a user's action would.
    ''' </summary>
    Friend Sub Raise(ByVal Target As Control, ByVal Method As String, ByVal e As EventArgs)
        Dim Info As MethodInfo = Target.GetType.GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType}, Nothing)
        Info.Invoke(Target, {e})
    End Sub

    ''' <summary>
    ''' Picks an entry of a drop-down as a user does: the index changes, then the list closes.
    ''' </summary>
    Friend Sub Pick(ByVal Box As ComboBox, ByVal Index As Integer)
        Box.SelectedIndex = Index
        Raise(Box, "OnDropDownClosed", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Types Text over a box, which leaves no entry picked.
    ''' </summary>
    Friend Sub Type(ByVal Box As ComboBox, ByVal Text As String)
        Box.SelectedIndex = -1
        Box.Text = Text
    End Sub

    ''' <summary>
    ''' Types Number over a number box, as keys typed into its text part do.
    ''' </summary>
    Friend Sub TypeNumber(ByVal Box As NumericUpDown, ByVal Number As String)
        Box.Controls.OfType(Of TextBox).Single.Text = Number
    End Sub

    ''' <summary>
    ''' Clicks a link of the main window and waits until the task it starts has given the form back.
    ''' </summary>
    Friend Sub Run(ByVal Main As FormMain, ByVal Link As LinkLabel)
        Click(Link)
        WaitIdle(Main)
    End Sub

    Friend Sub Click(ByVal Link As LinkLabel)
        Raise(Link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Link.Links(0)))
    End Sub

    ''' <summary>
    ''' Pumps the form's messages until Done holds, or fails after the time is out.
    ''' </summary>
    Friend Sub WaitFor(ByVal Done As Func(Of Boolean), Optional ByVal Seconds As Integer = 30)
        Dim Limit As Date = Date.Now.AddSeconds(Seconds)
        Do Until Done()
            If Date.Now > Limit Then Throw New TimeoutException("the form did not get there")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Waits until the lists are loaded and no task keeps the form disabled.
    ''' </summary>
    Friend Sub WaitIdle(ByVal Main As FormMain)
        WaitFor(Function() Not Main.BackFile.IsBusy AndAlso Not Main.BackFolder.IsBusy AndAlso Not Main.PictureWait.Visible AndAlso Main.ListFiles.Enabled)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Answers the next dialog of type T that Match accepts: once it shows, Act runs on its own
    ''' thread and the dialog closes, unless Act closed it.
    ''' </summary>
    Friend Sub OnDialog(Of T As Form)(ByVal Act As Action(Of T), Optional ByVal Match As Func(Of T, Boolean) = Nothing)
        Dim Tick As New Windows.Forms.Timer With {.Interval = 20}
        AddHandler Tick.Tick,
            Sub()
                Dim Found As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible AndAlso (Match Is Nothing OrElse Match(f)))
                If Found Is Nothing Then Return
                Tick.Dispose()
                Found.BeginInvoke(Sub()
                                      Act(Found)
                                      If Found.Visible Then Found.Close()
                                  End Sub)
            End Sub
        Tick.Start()
    End Sub

    ''' <summary>
    ''' Answers the next message box (MsgBox) with Answer; Said gets its caption and text.
    ''' </summary>
    Friend Sub OnMessage(ByVal Answer As DialogResult, Optional ByVal Said As List(Of String) = Nothing)
        OnDialog(Of Form)(Sub(f)
                              If Said IsNot Nothing Then Said.Add(f.Text & " " & String.Join(" ", f.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) x.GetValue(f))))
                              f.DialogResult = Answer
                          End Sub, Function(f) f.GetType.Name = "MessageBoxForm")
    End Sub

    Friend Function Files(ByVal Folder As String) As String()
        Return Directory.GetFileSystemEntries(Folder, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(Folder.Length + 1)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray
    End Function

    Friend Function Names(ByVal List As ListView) As String()
        Return List.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(s) s, StringComparer.Ordinal).ToArray
    End Function

    Friend Function Ticked(ByVal Main As FormMain) As String()
        Return Main.ListFiles.CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(s) s, StringComparer.Ordinal).ToArray
    End Function
End Module
