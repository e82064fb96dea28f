Imports galraLix

<Order(0)>
Public Class StartTests
    <Test>
    Public Sub ProgramStartsBehindTheLicencePromptWithOneEmptyTab()
        Harness.UI(Sub()
                       Assert.That(Harness.Window.Text, Does.StartWith("solsaTix Search/Replace Beta #"))
                       Assert.That(Harness.Window.tabAllFiles.TabCount, [Is].EqualTo(1))
                       Assert.That(Harness.Window.tabAllFiles.TabPages(0).Text.Trim, [Is].EqualTo("NoName.Txt"))
                   End Sub)
    End Sub
End Class
