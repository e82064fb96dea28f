Imports System.Drawing
Imports System.Threading
Imports galraLix

''' <summary>The window's other jobs: highlighting, search as you type, replace one, where to search, tabs and the status bar.</summary>
Public Class WindowJobTests
    ''' <summary>
    ''' W holds Harness.Window, the same window the other test classes use.
    ''' </summary>
    Private ReadOnly W As frmSearch = Harness.Window

    ''' <summary>
    ''' Only the total, " of n", is read here. The running match number is in txtFind_nth.
    ''' </summary>
    Private Function Found() As String
        Return Harness.UI(Function() W.lblTotalFound.Text)
    End Function

    <Test>
    Public Sub HighlightColoursMatchesAndTheToggleClearsThem()
        FindTests.NewTab("x y x.")
        ' The x's at offsets 0 and 4 take row 1's red, while the y at offset 2 keeps the default
        ' WindowText.
        Harness.UI(Sub() W.TabDetails.SearchData(1).ForeColor = Color.Red)
        FindTests.FindText("x")
        ' ColourAt selects one character to read its colour, so each call moves the selection.
        Dim ColourAt As Func(Of Integer, String) = Function(i) Harness.UI(Function()
                                                                             W.TabDetails.rtbCurrentText.Select(i, 1)
                                                                             Return W.TabDetails.rtbCurrentText.SelectionColor.Name
                                                                         End Function)
        Assert.That({ColourAt(0), ColourAt(2), ColourAt(4)}, [Is].EqualTo({"Red", "WindowText", "Red"}))
        ' The first click turns highlighting off and clears the colours. The second turns it back
        ' on and repaints the same matches.
        Harness.UI(Sub() W.mnuHighlightResults.PerformClick())
        Assert.That(ColourAt(4), [Is].EqualTo("WindowText"))
        Harness.UI(Sub() W.mnuHighlightResults.PerformClick())
        Assert.That({ColourAt(0), ColourAt(2), ColourAt(4)}, [Is].EqualTo({"Red", "WindowText", "Red"}))
    End Sub

    <Test>
    Public Sub SearchAsYouTypeRunsWhenTypingPauses()
        FindTests.NewTab("abc abd abe")
        Harness.UI(Sub()
                       W.mnuIncrementalSearch.Checked = True
                       W.cmbFind.Text = "ab"
                   End Sub)
        ' The 600 ms wait stands for a pause in typing, after which the search runs.
        Thread.Sleep(600)
        ' All three words start with "ab", giving 1 of 3 with the first one selected. "abd" then
        ' narrows this to 1 of 1 at offset 4.
        Assert.That(Harness.UI(Function() W.txtFind_nth.Text & Found() & "|" & W.TabDetails.rtbCurrentText.SelectedText), [Is].EqualTo("1 of 3|ab"))
        Harness.UI(Sub() W.cmbFind.Text = "abd")
        Thread.Sleep(600)
        Assert.That(Harness.UI(Function() W.txtFind_nth.Text & Found() & "|" & W.TabDetails.rtbCurrentText.SelectionStart), [Is].EqualTo("1 of 1|4"))
        ' Search as you type is switched off again at the end.
        Harness.UI(Sub() W.mnuIncrementalSearch.Checked = False)
    End Sub

    <Test>
    Public Sub ReplaceModeFindReplacesTheSelectedMatchAndGoesToTheNext()
        FindTests.NewTab("cat cat")
        ' Three shift+Right from Home select the first "cat", and Ctrl+H copies it into the find
        ' box without changing the text.
        Harness.PressKeys(W.TabDetails.rtbCurrentText, "Home shift+Right shift+Right shift+Right ctrl+h")
        Assert.That(Harness.UI(Function() W.TabDetails.rtbCurrentText.Text & "|" & W.cmbFind.Text), [Is].EqualTo("cat cat|cat"))
        Dim Before As String = Found()
        ' A Home key right after Ctrl+H must not act as a Ctrl+click, so the total stays the same.
        Harness.PressKeys(W.TabDetails.rtbCurrentText, "Home")
        Assert.That(Found, [Is].EqualTo(Before), "a click after Ctrl+H is no Ctrl+click")
        ' The two calls make one replacement: the first cat becomes dog, and the second cat is
        ' left selected at offset 4.
        FindTests.FindText("cat", "dog")
        FindTests.FindText("cat", "dog")
        Harness.UI(Sub()
                       Assert.That(W.TabDetails.rtbCurrentText.Text, [Is].EqualTo("dog cat"))
                       Assert.That(W.TabDetails.rtbCurrentText.SelectionStart, [Is].EqualTo(4))
                       Assert.That(W.TabDetails.rtbCurrentText.SelectedText, [Is].EqualTo("cat"))
                   End Sub)
    End Sub

    <Test>
    Public Sub AllOpenFilesSearchesEveryTabAndNextMovesAcrossThem()
        FindTests.NewTab("QA one qa")
        Dim First As Integer = Harness.UI(Function() W.tabAllFiles.SelectedIndex)
        Harness.CallPrivate("lblCreateNewTab_Click", Nothing, EventArgs.Empty)
        Harness.UI(Sub() W.TabDetails.rtbCurrentText.Text = "Qa two qA zzzz")
        Harness.UI(Sub()
                       W.tabAllFiles.SelectedIndex = First
                       ' Index 2 of cmbSearchIn searches every open tab, and index 1 is set back
                       ' at the end.
                       W.cmbSearchIn.SelectedIndex = 2
                   End Sub)
        ' Matching ignores case: QA and qa in the first tab, Qa and qA in the second, four in all.
        FindTests.FindText("qa")
        Dim Walk As New List(Of String)
        ' Each entry records the state before its button's click. The list therefore shows the
        ' start and three Next steps, and the effect of Previous is checked after the loop: from 4
        ' back to 3, in the second tab.
        For Each Button As ToolStripItem In {W.btnFindNext, W.btnFindNext, W.btnFindNext, W.btnFindPrevious}
            Walk.Add(Harness.UI(Function() W.txtFind_nth.Text & Found() & " " & (W.tabAllFiles.SelectedIndex - First) & W.TabDetails.rtbCurrentText.SelectedText))
            Harness.UI(Sub() Button.PerformClick())
        Next
        Assert.That(Walk, [Is].EqualTo({"1 of 4 0QA", "2 of 4 0qa", "3 of 4 1Qa", "4 of 4 1qA"}))
        Assert.That(Harness.UI(Function() W.txtFind_nth.Text & W.TabDetails.rtbCurrentText.SelectedText), [Is].EqualTo("3Qa"))
        ' Last lands on the final match, which is in the second tab.
        Harness.UI(Sub() W.btnFindLast.PerformClick())
        Assert.That(Harness.UI(Function() W.tabAllFiles.SelectedIndex), [Is].EqualTo(First + 1))
        Harness.UI(Sub() W.cmbSearchIn.SelectedIndex = 1)
    End Sub

    <Test>
    Public Sub HighlightedTextSearchesOnlyInsideThePreviousMatches()
        FindTests.NewTab("(a b) a b (b)")
        Harness.UI(Sub() W.mnu_uCalcPatterns.Checked = True)
        ' The pattern matches the bracketed groups "(a b)" and "(b)".
        FindTests.FindText("({x})")
        Assert.That(Found, [Is].EqualTo(" of 2"))
        ' Index 0 limits the next search to the previous matches, so of the three b's only the two
        ' inside brackets count.
        Harness.UI(Sub() W.cmbSearchIn.SelectedIndex = 0)
        FindTests.FindText("b")
        Assert.That(Found, [Is].EqualTo(" of 2"))
        Harness.UI(Sub() W.cmbSearchIn.SelectedIndex = 1)
    End Sub
End Class
