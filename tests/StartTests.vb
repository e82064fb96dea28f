Imports galraLix

''' <summary>
''' Order(0) runs these checks before the other test classes, while the window still shows its
''' start-up state.
''' </summary>
<Order(0)>
Public Class StartTests
    <Test>
    Public Sub ProgramStartsBehindTheLicencePromptWithOneEmptyTabAndItsFavourites()
        Harness.UI(Sub()
                       Assert.That(Harness.Window.Text, Does.StartWith("solsaTix Search/Replace Beta #"))
                       Assert.That(Harness.Window.tabAllFiles.TabCount, [Is].EqualTo(1))
                       Assert.That(Harness.Window.tabAllFiles.TabPages(0).Text.Trim, [Is].EqualTo("NoName.Txt"))
                       ' The first child under the Favorites node is checked by its text.
                       Assert.That(Harness.Window.trvFileList.Nodes("Favorites").Nodes(0).Text, [Is].EqualTo("Saved before"))
                   End Sub)
        ' Start-up has written Setup.cnf into the harness folder, but no LastSession.cnf.
        Assert.That(IO.File.Exists(IO.Path.Combine(Harness.Folder, "Setup.cnf")), [Is].True)
        Assert.That(IO.File.Exists(IO.Path.Combine(Harness.Folder, "LastSession.cnf")), [Is].False)
    End Sub
End Class
