Imports galraLix

''' <summary>Moving between matches: the navigation strip, the nth box, wrap, "Not found!" and Ctrl+click.</summary>
Public Class NavigationTests
    Private ReadOnly W As frmSearch = Harness.Window

    Private Function Nth() As String
        ' The nth box shows the match number, or "Not found!".
        Return Harness.UI(Function() W.txtFind_nth.Text)
    End Function

    Private Sub Click(ByVal Button As ToolStripItem)
        Harness.UI(Sub() Button.PerformClick())
    End Sub

    <Test>
    Public Sub FirstNextPreviousLastAndWrapAtBothEnds()
        ' The a's sit at 0, 3 and 6, spread over two lines. Wrap starts off, so the end stops are
        ' checked before the wrap-around.
        FindTests.NewTab("a1 a2" & vbLf & "a3")
        Harness.UI(Sub() W.chkFindWrap.Checked = False)
        FindTests.FindText("a")
        Assert.That(Nth, [Is].EqualTo("1"))
        ' F3 moves to the next match.
        Harness.CallPrivate("frmSearch_KeyDown", W, New KeyEventArgs(Keys.F3))
        Assert.That(Nth, [Is].EqualTo("2"))
        Assert.That(Harness.UI(Function() W.TabDetails.rtbCurrentText.SelectionStart), [Is].EqualTo(3))
        Click(W.btnFindLast)
        Assert.That(Nth, [Is].EqualTo("3"))
        ' The third a is at offset 6 and is shown as row 2, column 1, position 7, so the labels
        ' count from 1.
        Assert.That(Harness.UI(Function() W.lblRow.Text & W.lblCol.Text & W.lblPos.Text), [Is].EqualTo("Row: 2  Col: 1  Pos: 7"))
        Click(W.btnFindNext)
        ' With wrap off, Next at the last match stays there.
        Assert.That(Nth, [Is].EqualTo("3"))
        Harness.UI(Sub() W.chkFindWrap.Checked = True)
        ' With wrap on, Next from the last match goes back to the first, and Previous from the
        ' first goes to the last.
        Click(W.btnFindNext)
        Assert.That(Nth, [Is].EqualTo("1"))
        Click(W.btnFindPrevious)
        Assert.That(Nth, [Is].EqualTo("3"))
        Click(W.btnFindFirst)
        Assert.That(Nth, [Is].EqualTo("1"))
        Harness.UI(Sub() W.chkFindWrap.Checked = False)
        Click(W.btnFindPrevious)
        ' With wrap off, Previous at the first match stays there.
        Assert.That(Nth, [Is].EqualTo("1"))
    End Sub

    <Test>
    Public Sub NthBoxJumpsToANumberOrByPlusAndMinus()
        ' The b's sit at 0, 2, 4 and 6. Typing "3" goes to match 3, "+1" to match 4 and "-2" to
        ' match 2, whose offset is 2.
        FindTests.NewTab("b b b b")
        FindTests.FindText("b")
        For Each Typed As String In {"3", "+1", "-2"}
            Harness.UI(Sub()
                           W.txtFind_nth.Focus()
                           W.txtFind_nth.Text = Typed
                       End Sub)
            ' The handler is called with the nth box's inner TextBox as the sender.
            Harness.CallPrivate("txtRow_KeyDown", W.txtFind_nth.TextBox, New KeyEventArgs(Keys.Enter))
        Next
        Assert.That(Nth, [Is].EqualTo("2"))
        Assert.That(Harness.UI(Function() W.TabDetails.rtbCurrentText.SelectionStart), [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub NotFoundShowsForNoMatchAndForAnEmptyFindBox()
        FindTests.NewTab("some text")
        FindTests.FindText("zzz")
        Assert.That(Nth, [Is].EqualTo("Not found!"))
        ' An empty second tab is added, so the double click below has another tab to look in.
        Harness.CallPrivate("lblCreateNewTab_Click", Nothing, EventArgs.Empty)
        Harness.UI(Sub() W.tabAllFiles.SelectedIndex = 0)
        Harness.CallPrivate("btnFindFirst_DoubleClick", W.btnFindFirst, EventArgs.Empty)
        Assert.That(Harness.UI(Function() W.TabDetails Is W.tabAllFiles.SelectedTab.Tag), [Is].True, "a double click with no match anywhere keeps the selected tab current")
        ' An empty Find box also reports "Not found!".
        FindTests.FindText("")
        Assert.That(Nth, [Is].EqualTo("Not found!"))
    End Sub

    <Test>
    Public Sub CtrlClickRecordsTheSelectionAsTheNextMatch()
        FindTests.NewTab("alpha beta gamma")
        Dim Box As RichTextBox = Harness.UI(Function() W.TabDetails.rtbCurrentText)
        Dim Font As Drawing.Font = Harness.UI(Function() Box.Font)
        Harness.UI(Sub()
                       ' Doubles the font of the current criterion, which the test then expects to
                       ' be applied to the match and not to the whole box.
                       W.TabDetails.SearchData(W.TabDetails.SelectedSearchIndex).Font = New Drawing.Font(Font.FontFamily, Font.Size * 2)
                       ' Selects "beta" at offset 6, length 4.
                       Box.Select(6, 4)
                   End Sub)
        ' Holding Ctrl through a mouse down and up records the current selection as a match.
        Harness.CallOn(Box, "MyTextBox_KeyDown", Box, New KeyEventArgs(Keys.ControlKey Or Keys.Control))
        Harness.CallOn(Box, "MyTextBox_MouseDown", Box, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Harness.CallOn(Box, "MyTextBox_MouseUp", Box, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Assert.That(Nth, [Is].EqualTo("1"))
        Assert.That(Harness.UI(Function() W.lblTotalFound.Text), [Is].EqualTo(" of 1"))
        Assert.That(Harness.UI(Function() Box.Font), [Is].EqualTo(Font), "the match's font goes to the match alone")
        ' First goes back to the recorded match and selects "beta" again.
        Click(W.btnFindFirst)
        Assert.That(Harness.UI(Function() Box.SelectedText), [Is].EqualTo("beta"))
    End Sub
End Class
