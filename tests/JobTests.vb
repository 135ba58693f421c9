''' <summary>
''' One test for each job of the program, each run through the main window.
''' </summary>
Public Class JobTests
    <Fact>
    Public Sub StartListsDrivesAndTheFirstDrive()
        Dim Main As FormMain = Open()
        Assert.Contains("/", Main.ComboDrive.Items.Cast(Of String))
        Assert.Contains("tmp", Names(Main.ListFolder))
        Dim Folder As String = MakeFolder("a.txt", "sub/")
        GoTo_(Main, Folder)
        Assert.Equal({"a.txt"}, Names(Main.ListFiles))
        Assert.Equal({"sub"}, Names(Main.ListFolder))
        Main.Close()
    End Sub
End Class
