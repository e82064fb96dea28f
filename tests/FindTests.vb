Imports galraLix

''' <summary>Find, replace and filter in the current tab, through the window's own buttons.</summary>
Public Class FindTests
    Private ReadOnly W As frmSearch = Harness.Window

    ''' <summary>The only tab, new, holding Text, with the criteria closed, single search in Find mode and no option checked.</summary>
    Friend Shared Sub NewTab(ByVal Text As String)
        ' Closes the criteria panel and switches to Find mode before resetting the options, so no
        ' earlier test's state carries over.
        Harness.CallPrivate("lblCloseCriteria_Click", Harness.Window.lblCloseCriteria, EventArgs.Empty)
        Harness.CallPrivate("mnuFind_Click", Harness.Window.mnuFind, EventArgs.Empty)
        Harness.UI(Sub()
                       Harness.Window.MultiSearch = False
                       Harness.Window.mnu_uCalcPatterns.Checked = False
                       Harness.Window.mnuWholeWord.Checked = False
                       Harness.Window.mnuCaseSensitive.Checked = False
                   End Sub)
        ' Creates a new tab and then closes all the others, leaving the new one as the only tab.
        Harness.CallPrivate("lblCreateNewTab_Click", Nothing, EventArgs.Empty)
        Harness.CallPrivate("ToolStripMenuCloseOther_Click", Nothing, EventArgs.Empty)
        Harness.UI(Sub()
                       Harness.Window.TabDetails.rtbCurrentText.Text = Text
                       ' Puts the caret at 0 so the first search starts at the top of the text.
                       Harness.Window.TabDetails.rtbCurrentText.Select(0, 0)
                   End Sub)
    End Sub

    ''' <summary>
    ''' Fills Find and Replace and presses Find. In filter mode the Replacement text is used as the
    ''' filter text.
    ''' </summary>
    Friend Shared Sub FindText(ByVal What As String, Optional ByVal Replacement As String = "")
        Harness.UI(Sub()
                       Harness.Window.cmbFind.Text = What
                       Harness.Window.cmbReplace.Text = Replacement
                       Harness.Window.btnFind.PerformButtonClick()
                   End Sub)
    End Sub

    <Test>
    Public Sub FindCountsAndSelectsTheFirstMatch()
        ' "cat" is at 4 and inside "concat" at 22. That gives two hits, and the first one is
        ' selected.
        NewTab("the cat sat on the concat mat")
        FindText("cat")
        Harness.UI(Sub()
                       ' The label keeps its leading space.
                       Assert.That(W.lblTotalFound.Text, [Is].EqualTo(" of 2"))
                       Assert.That(W.txtFind_nth.Text, [Is].EqualTo("1"))
                       Assert.That(W.TabDetails.rtbCurrentText.SelectionStart, [Is].EqualTo(4))
                       Assert.That(W.TabDetails.rtbCurrentText.SelectedText, [Is].EqualTo("cat"))
                   End Sub)
    End Sub

    Private Function TabText(ByVal Index As Integer) As String
        ' Each tab page's Tag holds its TabDetailsObj, so any tab's text can be read, not just the
        ' current one.
        Return Harness.UI(Function() CType(W.tabAllFiles.TabPages(Index).Tag, TabDetailsObj).rtbCurrentText.Text)
    End Function

    <Test>
    Public Sub WholeWordAndCaseSensitiveNarrowTheMatches()
        ' Case-insensitive gives 3. Whole word drops "concat", leaving 2. Case-sensitive keeps
        ' only the lowercase "cat" at 11, after "Cat concat ".
        NewTab("Cat concat cat")
        FindText("cat")
        Assert.That(Harness.UI(Function() W.lblTotalFound.Text), [Is].EqualTo(" of 3"))
        Harness.UI(Sub() W.mnuWholeWord.Checked = True)
        FindText("cat")
        Assert.That(Harness.UI(Function() W.lblTotalFound.Text), [Is].EqualTo(" of 2"))
        Harness.UI(Sub() W.mnuCaseSensitive.Checked = True)
        FindText("cat")
        Assert.That(Harness.UI(Function() W.lblTotalFound.Text), [Is].EqualTo(" of 1"))
        Assert.That(Harness.UI(Function() W.TabDetails.rtbCurrentText.SelectionStart), [Is].EqualTo(11))
    End Sub

    <Test>
    Public Sub ReplaceAllMakesAResultTabAndLeavesTheSourceAlone()
        NewTab("one cat, two cats")
        ' Remembers the source tab, so it can be checked after Replace All has moved to a new tab.
        Dim Source As Integer = Harness.UI(Function() W.tabAllFiles.SelectedIndex)
        ' The same handler serves both menu items, and passing mnuReplace as the sender switches
        ' to replace mode.
        Harness.CallPrivate("mnuFind_Click", W.mnuReplace, EventArgs.Empty)
        Harness.UI(Sub()
                       W.cmbFind.Text = "cat"
                       W.cmbReplace.Text = "dog"
                   End Sub)
        Harness.CallPrivate("btnReplaceAll_Click", Nothing, EventArgs.Empty)
        Assert.That(Harness.UI(Function() W.tabAllFiles.SelectedTab.Text.Trim), [Is].EqualTo("Replace All Result"))
        Assert.That(Harness.UI(Function() W.TabDetails.rtbCurrentText.Text), [Is].EqualTo("one dog, two dogs"))
        Assert.That(TabText(Source), [Is].EqualTo("one cat, two cats"))
        ' With common search off, Replace All uses the tab's own criteria. It is switched back on
        ' at the end.
        Harness.UI(Sub() W.btnCommonSearch.Checked = False)
        NewTab("blue blue")
        Harness.UI(Sub()
                       W.MultiSearch = True
                       ' Row 1 is the first real criterion, as in the criteria files, where
                       ' Criteria 0 stays empty.
                       W.TabDetails.SearchData(1).rtbFind.Text = "blue"
                       W.TabDetails.SearchData(1).rtbReplace.Text = "x"
                   End Sub)
        Harness.CallPrivate("btnReplaceAll_Click", Nothing, EventArgs.Empty)
        Harness.UI(Sub()
                       W.MultiSearch = False
                       W.btnCommonSearch.Checked = True
                   End Sub)
        Assert.That(Harness.UI(Function() W.TabDetails.rtbCurrentText.Text), [Is].EqualTo("x x"), "with the tab's own criteria")
    End Sub

    <Test>
    Public Sub FilterListsEachMatchesFilterTextSortedAndUnique()
        NewTab("<b> <a> <b> <c>")
        Harness.UI(Sub()
                       W.mnu_uCalcPatterns.Checked = True
                       W.TabDetails.SearchData(0).FilterSort = True
                       W.TabDetails.SearchData(0).FilterUnique = True
                       W.TabDetails.SearchData(0).FilterSeparator = ", "
                   End Sub)
        Harness.CallPrivate("frmSearch_KeyDown", W, New KeyEventArgs(Keys.Control Or Keys.I))
        ' The {tag} pattern captures b, a, b and c. After sorting and removing duplicates they are
        ' joined with ", " to give "a, b, c".
        FindText("<{tag}>", "{tag}")
        Assert.That(Harness.UI(Function() W.tabAllFiles.SelectedTab.Text.Trim), [Is].EqualTo("Filter Result"))
        Assert.That(Harness.UI(Function() W.TabDetails.rtbCurrentText.Text), [Is].EqualTo("a, b, c"))
    End Sub

    <Test>
    Public Sub FindStripShowsEachItemInItsPlaceInEveryModeAndAfterASearch()
        NewTab("a b a")
        FindText("a")
        ' Ctrl+I, Ctrl+H and Ctrl+F each switch the strip to another mode, and the layout is
        ' checked after each.
        For Each Key As Keys In {Keys.I, Keys.H, Keys.F}
            Harness.CallPrivate("frmSearch_KeyDown", W, New KeyEventArgs(Keys.Control Or Key))
            ' Only the items available in that mode are checked.
            Dim Shown As List(Of ToolStripItem) = Harness.UI(Function() W.toolstripFind.Items.Cast(Of ToolStripItem).Where(Function(i) i.Available).ToList)
            ' The multi-search button must always come last.
            Assert.That(Shown.Last, [Is].SameAs(W.btnMultiSearchOpen))
            For i As Integer = 0 To Shown.Count - 1
                Assert.That(Harness.UI(Function() Shown(i).Placement), [Is].EqualTo(ToolStripItemPlacement.Main), Shown(i).Name)
                ' Each item must be on the strip itself, not in the overflow, and must start at or
                ' after the previous item's right edge, so no two items overlap. The item's name
                ' is passed as the failure message.
                If i > 0 Then Assert.That(Harness.UI(Function() Shown(i).Bounds.Left), [Is].GreaterThanOrEqualTo(Harness.UI(Function() Shown(i - 1).Bounds.Right)), Shown(i).Name)
            Next
        Next
    End Sub
End Class
