Imports galraLix

''' <summary>The criteria rules that multi-search rests on, loaded the way a criteria file is opened.</summary>
Public Class CriteriaRuleTests
    Private ReadOnly W As frmSearch = Harness.Window

    ''' <summary>Loads criteria blocks (each "Key: value" lines) into the current tab and finds.</summary>
    Private Sub Search(ByVal Text As String, ParamArray Blocks() As String)
        ' Clears the window to a single tab holding Text, so the criteria loaded below are the
        ' only ones in force.
        FindTests.NewTab(Text)
        ' Builds the file header with the FindMode taken from the Mode field, empty Definitions
        ' and Search Criteria sections and an empty Criteria 0 block. Mode is read here, so a test
        ' must set it before calling Search.
        Dim Def As String = "FindMode: " & Mode & vbCrLf & vbCrLf & "# Definitions" & vbCrLf & vbCrLf & "# Search Criteria" & vbCrLf & vbCrLf & "Criteria: 0" & vbCrLf & vbCrLf
        For i As Integer = 0 To Blocks.Length - 1
            ' Blocks are numbered from 1, and each "|" becomes a line break. "Find: a|StartAfter:
            ' 1" therefore becomes two "Key: value" lines, and a block can never hold a literal
            ' "|".
            Def &= "Criteria: " & (i + 1) & vbCrLf & Blocks(i).Replace("|", vbCrLf) & vbCrLf & vbCrLf
        Next
        ' Multi-search is switched on before the definition is loaded and the find runs.
        Harness.UI(Sub() W.MultiSearch = True)
        Harness.CallPrivate("PrepareForOpenSearch", Def & "# End Search", False)
        Harness.UI(Sub() W.btnFind.PerformButtonClick())
    End Sub

    ''' <summary>
    ''' Starts as "Find"; the pass test switches it to "Replace" and back, so every other test
    ''' searches in Find mode.
    ''' </summary>
    Private Mode As String = "Find"

    Private Function Found() As String
        ' Trimmed, so the label's " of 2" compares as "of 2".
        Return Harness.UI(Function() W.lblTotalFound.Text.Trim)
    End Function

    Private Function RowCount(ByVal Row As Integer) As String
        ' Row 0 holds the empty Criteria 0, so the block at Blocks(i) is read as row i + 1.
        Return Harness.UI(Function() W.TabDetails.SearchData(Row).txtMatchesFound.Text)
    End Function

    <Test>
    Public Sub StartAfterStopAfterAndSkipOver()
        ' The a's sit at 0, 3, 6, 9 and 12. Skipping one and stopping after two leaves a2 and a3,
        ' and the first is selected at 3. The SkipOver criterion still shows its two b hits in
        ' parentheses, but they are not added to the total.
        Search("a1 a2 a3 a4 a5 b1 b2", "Find: a|StartAfter: 1|StopAfter: 2", "Find: b|SkipOver: True")
        Assert.That(Found, [Is].EqualTo("of 2"))
        Assert.That(Harness.UI(Function() W.TabDetails.rtbCurrentText.SelectionStart), [Is].EqualTo(3))
        Assert.That(RowCount(2), [Is].EqualTo("(2)"))
    End Sub

    <Test>
    Public Sub MinAndMaxExcludeTheWholeTextWhileSoftLimitsDropOneCriterion()
        ' Two y's break "Max: 1", so the whole text is dropped and nothing is counted.
        Search("x y y", "Find: x", "Find: y|Max: 1")
        Assert.That(Found, [Is].EqualTo("of 0"))
        Search("x y y", "Find: x", "Find: z|Min: 1")
        Assert.That(Found, [Is].EqualTo("of 0"))
        ' The soft limit drops only the y criterion, so x's single hit remains.
        Search("x y y", "Find: x", "Find: y|MaxSoft: 1")
        Assert.That(Found, [Is].EqualTo("of 1"))
        ' An excluded criterion that matches removes the whole text, so y's hits are not counted
        ' either.
        Search("x y y", "Find: x|Exclude: True", "Find: y")
        Assert.That(Found, [Is].EqualTo("of 0"))
    End Sub

    <Test>
    Public Sub ChildCriterionMatchesOnlyInsideItsParent()
        ' The parent pattern spans "(a a)" and "(a)", so the child counts the three a's inside
        ' them and not the bare one between.
        Search("(a a) a (a)", "Find: ({x})", "Find: a|ParentChild: 1")
        Assert.That(RowCount(2), [Is].EqualTo("3"))
    End Sub

    <Test>
    Public Sub EachPassReplacesInTheTextThePassBeforeMade()
        Mode = "Replace"
        ' "Pass: 1" is its own block. The second pass works on the first pass's output, so "a b"
        ' becomes "b b" and then "c c".
        Search("a b", "Find: a|Replace: b", "Pass: 1", "Find: b|Replace: c")
        Mode = "Find"
        Harness.CallPrivate("btnReplaceAll_Click", Nothing, EventArgs.Empty)
        Assert.That(Harness.UI(Function() W.TabDetails.rtbCurrentText.Text), [Is].EqualTo("c c"))
    End Sub
End Class
