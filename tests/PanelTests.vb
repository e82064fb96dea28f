Imports galraLix

''' <summary>The multi-search panel, the definitions grid, tabs and the status bar.</summary>
Public Class PanelTests
    ''' <summary>
    ''' W holds Harness.Window, the search window that every test in this class drives.
    ''' </summary>
    Private ReadOnly W As frmSearch = Harness.Window

    ''' <summary>
    ''' The Enter handler runs before the text is set, the same order a click into the box and then
    ''' typing would give. Row counts from 0, and row 0 is the general row.
    ''' </summary>
    Private Sub TypeInRow(ByVal Row As Integer, ByVal Text As String)
        Dim Box As RichTextBox = Harness.UI(Function() W.TabDetails.SearchData(Row).rtbFind)
        Harness.CallPrivate("SearchCriteria_Enter", Box, EventArgs.Empty)
        Harness.UI(Sub() Box.Text = Text)
    End Sub

    ''' <summary>
    ''' Only the total label is read, whose text looks like " of 3". The running match number is
    ''' kept in txtFind_nth.
    ''' </summary>
    Private Function Found() As String
        Return Harness.UI(Function() W.lblTotalFound.Text)
    End Function

    <Test>
    Public Sub MultiSearchRowsAddRemoveDisableAndCountEach()
        ' "red" occurs twice and "blue" once in this text.
        FindTests.NewTab("red green red blue")
        Harness.CallPrivate("btnMultiSearch_Click", W.btnMultiSearchOpen, EventArgs.Empty)
        TypeInRow(1, "red")
        TypeInRow(2, "blue")
        ' The rows are the empty general row, red, blue and a trailing empty row, four in all.
        Assert.That(Harness.UI(Function() W.TabDetails.SearchData.Count), [Is].EqualTo(4))
        Harness.UI(Sub() W.btnFind.PerformButtonClick())
        ' The total is red 2 + blue 1 = 3, and each row also shows its own count.
        Assert.That(Found, [Is].EqualTo(" of 3"))
        Assert.That(Harness.UI(Function() W.TabDetails.SearchData(1).txtMatchesFound.Text & "/" & W.TabDetails.SearchData(2).txtMatchesFound.Text), [Is].EqualTo("2/1"))
        Dim Exclude As Label = Harness.UI(Function() W.TabDetails.SearchData(2).lblIncludeExclude)
        ' With blue switched to exclude, and blue present in the text, the total drops to 0. The
        ' second click on the same label switches it back to include.
        Harness.CallPrivate("lblIncludeExclude_Click", Exclude, EventArgs.Empty)
        Harness.UI(Sub() W.btnFind.PerformButtonClick())
        Assert.That(Found, [Is].EqualTo(" of 0"))
        Harness.CallPrivate("lblIncludeExclude_Click", Exclude, EventArgs.Empty)
        Dim Second As RadioButton = Harness.UI(Function() W.TabDetails.SearchData(2).radioSelected)
        Harness.CallPrivate("SearchCriteria_Enter", Second, EventArgs.Empty)
        ' Insert on row 2 adds an empty row in its place and pushes blue down to row 3. That gives
        ' the five rows joined in the assertion.
        Harness.CallPrivate("radio_KeyDown", Second, New KeyEventArgs(Keys.Insert))
        Assert.That(Harness.UI(Function() String.Join(",", W.TabDetails.SearchData.Select(Function(d) d.rtbFind.Text))), [Is].EqualTo(",red,,blue,"))
        TypeInRow(2, "green")
        Harness.UI(Sub() W.btnFind.PerformButtonClick())
        ' Green adds one match: red 2 + green 1 + blue 1 = 4.
        Assert.That(Found, [Is].EqualTo(" of 4"))
        ' The green row goes with its x; Mono then raises MouseLeave on the removed label.
        Dim Close As Label = Harness.UI(Function() W.TabDetails.SearchData(2).lblClose)
        Harness.CallPrivate("lblCloseCriteria_Click", Close, EventArgs.Empty)
        Harness.CallPrivate("lblTabHoverX_MouseLeave", Close, EventArgs.Empty)
        ' Closing the green row brings the rows back from five to four.
        Assert.That(Harness.UI(Function() W.TabDetails.SearchData.Count), [Is].EqualTo(4))
        Dim Radio As RadioButton = Harness.UI(Function() W.TabDetails.SearchData(1).radioSelected)
        Harness.CallPrivate("SearchCriteria_Enter", Radio, EventArgs.Empty)
        ' Delete removes row 1, red, so only blue's single match is left.
        Harness.CallPrivate("radio_KeyDown", Radio, New KeyEventArgs(Keys.Delete))
        Harness.UI(Sub() W.btnFind.PerformButtonClick())
        Assert.That(Found, [Is].EqualTo(" of 1"))
        ' With the one filled row disabled nothing is searched, and the general row's check box is
        ' switched off too.
        Harness.UI(Sub() W.TabDetails.SearchData(1).chkEnabled.Checked = False)
        Harness.UI(Sub() W.btnFind.PerformButtonClick())
        Assert.That(Harness.UI(Function() W.txtFind_nth.Text), [Is].EqualTo("Not found!"))
        Assert.That(Harness.UI(Function() W.TabDetails.SearchData(0).chkEnabled.Checked), [Is].False)
        Dim General As RadioButton = Harness.UI(Function() W.TabDetails.SearchData(0).radioSelected)
        Harness.CallPrivate("SearchCriteria_Enter", General, EventArgs.Empty)
        Harness.CallPrivate("radio_KeyDown", General, New KeyEventArgs(Keys.Delete))
        Assert.That(Harness.UI(Function() W.TabDetails.SearchData.Count), [Is].EqualTo(2), "Delete on the general row removes all criteria, as its x does")
        ' The panel is closed again, so it is shut when the next test starts.
        Harness.CallPrivate("btnMultiSearch_Click", W.btnMultiSearchClose, EventArgs.Empty)
    End Sub

    <Test>
    Public Sub MakeChildIndentsARowUnderTheOneAbove()
        FindTests.NewTab("(a) a")
        Harness.CallPrivate("btnMultiSearch_Click", W.btnMultiSearchOpen, EventArgs.Empty)
        ' With pattern syntax on, "({x})" matches a bracketed group, and the text holds one,
        ' "(a)".
        Harness.UI(Sub() W.mnu_uCalcPatterns.Checked = True)
        TypeInRow(1, "({x})")
        TypeInRow(2, "a")
        ' btnMakeChild_Click serves both buttons, and the sender picks the direction. btnMakeChild
        ' indents row 2 under row 1, so "a" is looked for inside the "(a)" match and is found
        ' once.
        Harness.CallPrivate("btnMakeChild_Click", W.btnMakeChild, EventArgs.Empty)
        Harness.UI(Sub() W.btnFind.PerformButtonClick())
        Assert.That(Harness.UI(Function() W.TabDetails.SearchData(2).txtMatchesFound.Text), [Is].EqualTo("1"))
        ' With btnUnChild as sender the same handler undoes the indent. Row 2 still reports 1, and
        ' the total over both rows is 2.
        Harness.CallPrivate("btnMakeChild_Click", W.btnUnChild, EventArgs.Empty)
        Harness.UI(Sub() W.btnFind.PerformButtonClick())
        Assert.That(Harness.UI(Function() W.TabDetails.SearchData(2).txtMatchesFound.Text), [Is].EqualTo("1"))
        Assert.That(Harness.UI(Function() W.lblTotalFound.Text), [Is].EqualTo(" of 2"))
        Harness.CallPrivate("btnMultiSearch_Click", W.btnMultiSearchClose, EventArgs.Empty)
    End Sub

    <Test>
    Public Sub DefinitionsGridRowsReachTheNextSearch()
        FindTests.NewTab("cat concat")
        ' With no definitions, "cat" is found both on its own and inside "concat".
        FindTests.FindText("cat")
        Assert.That(Found, [Is].EqualTo(" of 2"))
        Harness.UI(Sub()
                       ' The definition makes a run of letters one token, so "cat" no longer
                       ' matches inside "concat" and the count drops to 1. MustReloadDefinitions
                       ' makes the next search read the grid again.
                       W.UpdateDefinitionGrid("Token: [a-z]+ ~~ ~~ # words", True)
                       W.TabDetails.MustReloadDefinitions = True
                   End Sub)
        FindTests.FindText("cat")
        Assert.That(Found, [Is].EqualTo(" of 1"))
        Harness.UI(Sub() W.gridDefinitions.Rows(0).Selected = True)
        ' Insert with row 0 selected adds a row, bringing RowCount to 3.
        Harness.CallPrivate("gridDefinitions_KeyDown", W.gridDefinitions, New KeyEventArgs(Keys.Insert))
        Assert.That(Harness.UI(Function() W.gridDefinitions.RowCount), [Is].EqualTo(3))
        Harness.UI(Sub()
                       ' The unclosed bracket is no valid pattern, so that token is ignored and
                       ' both cats are found again.
                       W.UpdateDefinitionGrid("Token: [a-z", True)
                       W.TabDetails.MustReloadDefinitions = True
                   End Sub)
        FindTests.FindText("cat")
        Assert.That(Found, [Is].EqualTo(" of 2"), "a token that is no pattern is left out")
        Harness.UI(Sub() W.UpdateDefinitionGrid("Token: [0-9] ~~ 1", True))
        ' Column 3 of row 0 holds the value written after "~~".
        Assert.That(Harness.UI(Function() W.gridDefinitions(3, 0).Value), [Is].EqualTo("1"), "a one-character value after a token")
        ' Emptying the grid leaves no definitions behind.
        Harness.UI(Sub() W.UpdateDefinitionGrid("", True))
    End Sub

    <Test>
    Public Sub TabsOpenAndCloseAndOneAlwaysStays()
        FindTests.NewTab("")
        Harness.CallPrivate("lblCreateNewTab_Click", Nothing, EventArgs.Empty)
        Harness.CallPrivate("frmSearch_KeyDown", W, New KeyEventArgs(Keys.Control Or Keys.N))
        Harness.CallPrivate("lblCreateNewTab_Click", Nothing, EventArgs.Empty)
        Dim Count As Func(Of Integer) = Function() Harness.UI(Function() W.tabAllFiles.TabCount)
        ' NewTab leaves one tab, and the three creations here, two by the label and one by Ctrl+N,
        ' make four.
        Assert.That(Count(), [Is].EqualTo(4))
        Harness.UI(Sub() W.tabAllFiles.SelectedIndex = 0)
        Dim Second As TabPage = Harness.UI(Function() W.tabAllFiles.TabPages(1))
        Dim Hovered As Drawing.Rectangle = Harness.UI(Function() W.tabAllFiles.GetTabRect(1))
        ' The pointer rests on tab 1 while tab 0 is selected, so the hovered tab is not the
        ' selected one.
        Harness.CallPrivate("tabAllFiles_MouseMove", W.tabAllFiles, New MouseEventArgs(MouseButtons.None, 0, Hovered.X + 2, Hovered.Y + 2, 0))
        ' lblTabCurrentX belongs to the selected tab, so tab 0 closes even though tab 1 is
        ' hovered, and the former tab 1 moves to index 0.
        Harness.CallPrivate("lblCloseFile_Click", W.lblTabCurrentX, EventArgs.Empty)
        Assert.That(Harness.UI(Function() W.tabAllFiles.TabPages(0)), [Is].SameAs(Second), "the selected tab's X closes the selected tab")
        Harness.UI(Sub() W.tabAllFiles.SelectedIndex = 1)
        ' Of the three tabs left the middle one is selected. Closing those to its right leaves 2,
        ' and closing those to its left then leaves 1.
        Harness.CallPrivate("ToolStripMenuCloseRight_Click", Nothing, EventArgs.Empty)
        Assert.That(Count(), [Is].EqualTo(2))
        Harness.CallPrivate("ToolStripMenuCloseLeft_Click", Nothing, EventArgs.Empty)
        Assert.That(Count(), [Is].EqualTo(1))
        ' Closing the only tab still leaves one tab, and so does Close All after a new tab is
        ' added.
        Harness.CallPrivate("ToolStripMenuClose_Click", Nothing, EventArgs.Empty)
        Assert.That(Count(), [Is].EqualTo(1))
        Harness.CallPrivate("lblCreateNewTab_Click", Nothing, EventArgs.Empty)
        Harness.CallPrivate("ToolStripMenuCloseAll_Click", Nothing, EventArgs.Empty)
        Assert.That(Count(), [Is].EqualTo(1))
        ' A real click, once the pointer has rested on the selected tab's X for a second; then it moves off.
        Harness.CallPrivate("lblCreateNewTab_Click", Nothing, EventArgs.Empty)
        ' Point (5,5) inside the X label is turned into screen coordinates, because xdotool moves
        ' the system pointer and not a window-relative one.
        Dim OnX As Drawing.Point = Harness.UI(Function() W.lblTabCurrentX.PointToScreen(New Drawing.Point(5, 5)))
        Harness.Xdotool("mousemove " & OnX.X & " " & OnX.Y & " sleep 1 click 1 mousemove_relative 0 100")
        Assert.That(Count(), [Is].EqualTo(1), "the click on the selected tab's X closes it")
    End Sub

    <Test>
    Public Sub EachTabKeepsItsOwnCriteriaWhenCommonSearchIsOff()
        ' With common search off, a new tab gets a SearchData list of its own instead of the first
        ' tab's.
        Harness.UI(Sub() W.btnCommonSearch.Checked = False)
        FindTests.NewTab("x")
        Dim First As TabDetailsObj = Harness.UI(Function() W.TabDetails)
        Harness.CallPrivate("lblCreateNewTab_Click", Nothing, EventArgs.Empty)
        Assert.That(Harness.UI(Function() W.TabDetails.SearchData), [Is].Not.SameAs(First.SearchData))
        ' With common search on, the new tab's list is the window's SearchDataShared itself,
        ' checked by reference.
        Harness.UI(Sub() W.btnCommonSearch.Checked = True)
        Harness.CallPrivate("lblCreateNewTab_Click", Nothing, EventArgs.Empty)
        Assert.That(Harness.UI(Function() W.TabDetails.SearchData), [Is].SameAs(W.SearchDataShared))
    End Sub

    <Test>
    Public Sub StatusBarShowsPlaceCharacterAndSelectionAndGoesToRowAndColumn()
        FindTests.NewTab("ab" & vbLf & "cd")
        ' In "ab", LF, "cd", offset 4 is "d" (a 0, b 1, LF 2, c 3, d 4). So the bar reads row 2,
        ' column 2, 1-based position 5 and code 100, which is "d" in ASCII.
        Harness.UI(Sub() W.TabDetails.rtbCurrentText.Select(4, 0))
        Dim Status As Func(Of String) = Function() Harness.UI(Function() W.lblRow.Text & "|" & W.lblCol.Text & "|" & W.lblPos.Text & "|" & W.lblChar.Text & "|" & W.lblCharCode.Text)
        Assert.That(Status(), [Is].EqualTo("Row: 2|  Col: 2|  Pos: 5|d|100 (dec)"))
        ' Each click moves the code to the next base: 100 decimal reads 64 in hex and then 144 in
        ' octal. The third click moves it on once more.
        Harness.CallPrivate("lblCharCode_Click", Nothing, EventArgs.Empty)
        Assert.That(Harness.UI(Function() W.lblCharCode.Text), [Is].EqualTo("64 (hex)"))
        Harness.CallPrivate("lblCharCode_Click", Nothing, EventArgs.Empty)
        Assert.That(Harness.UI(Function() W.lblCharCode.Text), [Is].EqualTo("144 (oct)"))
        Harness.CallPrivate("lblCharCode_Click", Nothing, EventArgs.Empty)
        ' Mono raises SelectionChanged before the length is set, so the editor's handler is run again.
        Harness.UI(Sub()
                       W.TabDetails.rtbCurrentText.Select(0, 2)
                       W.TabDetails.NewEditor.rtbUserText_SelectionChanged(Nothing, EventArgs.Empty)
                   End Sub)
        Assert.That(Harness.UI(Function() W.lblSelectionLength.Text), [Is].EqualTo("  Sel: 2"))
        ' Clicking the row label shows the edit strip, and each of its boxes must be at least as
        ' wide as five digits.
        Harness.CallPrivate("lblRow_Click", W.lblRow, EventArgs.Empty)
        Assert.That(Harness.UI(Function() W.toolstripRowColEdit.Visible), [Is].True)
        For Each Box As ToolStripTextBox In {W.txtRow, W.txtCol, W.txtPos, W.txtSelectionLength}
            Assert.That(Harness.UI(Function() Box.Width), [Is].GreaterThanOrEqualTo(TextRenderer.MeasureText("12345", Box.Font).Width), Box.Name)
        Next
        Harness.UI(Sub()
                       ' The caret is at 0, on row 1, so "+1" reaches row 2. Row 2 starts at
                       ' offset 3, so column 2 is 3 + 1 = 4.
                       W.txtRow.Text = "+1"
                       W.txtCol.Text = "2"
                       W.txtSelectionLength.Text = "0"
                   End Sub)
        Harness.CallPrivate("txtRow_KeyDown", W.txtRow, New KeyEventArgs(Keys.Enter))
        Assert.That(Harness.UI(Function() W.TabDetails.rtbCurrentText.SelectionStart), [Is].EqualTo(4))
        FindTests.NewTab("")
        Harness.UI(Sub() W.txtRow.Text = "1")
        ' An empty tab has only row 1, which maps to offset 0.
        Harness.CallPrivate("txtRow_KeyDown", W.txtRow, New KeyEventArgs(Keys.Enter))
        Assert.That(Harness.UI(Function() W.TabDetails.rtbCurrentText.SelectionStart), [Is].EqualTo(0), "row 1 of an empty tab")
        ' Wrap is toggled on and checked, then toggled again.
        Harness.CallPrivate("lblWordWrap_Click", Nothing, EventArgs.Empty)
        Assert.That(Harness.UI(Function() W.lblWordWrap.Text.Trim), [Is].EqualTo("Wrap: On"))
        Harness.CallPrivate("lblWordWrap_Click", Nothing, EventArgs.Empty)
        Harness.CallPrivate("btnOptions_Click", Nothing, EventArgs.Empty)
        ' The options button puts a String array into the property grid.
        Assert.That(Harness.UI(Function() W.Property_Grid.SelectedObject), [Is].InstanceOf(Of String()))
    End Sub
End Class
