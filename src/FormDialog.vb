''' <summary>
''' The dialogs that the program shows with ShowDialog, each made for one showing. ShowDialog
''' disposes the dialog as soon as it has closed, on the thread that showed it, so that no closed
''' dialog is left for the finalizer: under Mono that disposes it on its own thread, where touching
''' the owner window and the fonts can end the program.
''' </summary>
Public Class FormDialog
    Inherits Form

    Public Shadows Function ShowDialog(Optional ByVal Owner As IWin32Window = Nothing) As DialogResult
        Try
            Return MyBase.ShowDialog(Owner)
        Finally
            Dispose()
        End Try
    End Function
End Class
