Imports System.Drawing
Imports System.IO
Imports galraLix

''' <summary>Criteria files, favourites, the saved session and the settings.</summary>
Public Class CriteriaFileTests
    Private ReadOnly W As frmSearch = Harness.Window
    ''' <summary>
    ''' One temp path that every test here may write; the teardown deletes it.
    ''' </summary>
    Private ReadOnly CriteriaFile As String = Path.Combine(Path.GetTempPath, "galraLix-criteria.uc")

    <TearDown>
    Public Sub RemoveFileAndDefinitions()
        File.Delete(CriteriaFile)
        ' Clears the definition grid so the token definition made by MakeCriteria does not carry
        ' into later tests.
        Harness.UI(Sub() W.UpdateDefinitionGrid("", True))
    End Sub

    ''' <summary>Two rows made as a user does, with settings in the property grid's fields.</summary>
    Private Sub MakeCriteria()
        ' Three lines of text, so that row 2's two-line find text and the parent/child settings
        ' have something to match.
        FindTests.NewTab("one two" & vbLf & "three one" & vbLf & "two")
        ' Opens the multi-search rows, then switches to Replace mode so the replace boxes are part
        ' of what is saved.
        Harness.CallPrivate("btnMultiSearch_Click", W.btnMultiSearchOpen, EventArgs.Empty)
        Harness.CallPrivate("mnuFind_Click", W.mnuReplace, EventArgs.Empty)
        For Each Row As Integer In {1, 2}
            Dim Box As RichTextBox = Harness.UI(Function() W.TabDetails.SearchData(Row).rtbFind)
            ' Each find box is entered through SearchCriteria_Enter before it is typed into, the
            ' same order a user's focus would give.
            Harness.CallPrivate("SearchCriteria_Enter", Box, EventArgs.Empty)
            Harness.UI(Sub() Box.Text = If(Row = 1, "one", "two" & vbLf & "three"))
        Next
        ' Row 1 gets a non-default value in every field that Rows compares, and a two-line
        ' replacement; row 2 is made a child, disabled and excluded.
        Harness.UI(Sub()
                       With W.TabDetails.SearchData(1)
                           .rtbReplace.Text = "1" & vbLf & "uno"
                           .BackColor = Color.Tomato
                           .ForeColor = Color.FromArgb(255, 1, 2, 3)
                           .Font = New Font("Courier New", 12, FontStyle.Bold)
                           .CaseSensitive = True
                           .StartAfter = 1
                           .MaxSoft = 5
                       End With
                       With W.TabDetails.SearchData(2)
                           .ParentChild = 1
                           .chkEnabled.Checked = False
                           .Exclude = True
                       End With
                       ' The definition is saved with the criteria and compared afterwards through
                       ' DefinitionList(-1).
                       W.UpdateDefinitionGrid("Token: [a-z]+ ~~ ~~ # words", True)
                   End Sub)
    End Sub

    ''' <summary>Every row but the spare one at the end, which is not saved.</summary>
    Private Function Rows() As String
        ' Each row becomes its fields joined by "/", and rows are joined by "|"; a row with no
        ' font leaves an empty field between two slashes.
        Return Harness.UI(Function() String.Join("|", W.TabDetails.SearchData.Take(W.TabDetails.SearchData.Count - 1).Select(Function(d) d.rtbFind.Text & "/" & d.rtbReplace.Text & "/" & d.chkEnabled.Checked & "/" & d.Exclude & "/" & d.CaseSensitive & "/" & d.BackColor.ToArgb & "/" & d.ForeColor.ToArgb & "/" & If(d.Font Is Nothing, "", d.Font.Name & d.Font.Size & d.Font.Style.ToString) & "/" & d.StartAfter & "/" & d.MaxSoft & "/" & d.ParentChild & "/" & d.Pass)))
    End Function

    <Test>
    Public Sub SavedCriteriaOpenBackTheSameAndFindTheSame()
        MakeCriteria()
        ' Row 2 is enabled again before the search, so the found count covers both rows.
        Harness.UI(Sub() W.TabDetails.SearchData(2).chkEnabled.Checked = True)
        Harness.UI(Sub() W.btnFind.PerformButtonClick())
        Dim FoundBefore As String = Harness.UI(Function() W.lblTotalFound.Text)
        Dim Before As String = Rows()
        Dim Definitions As String = Harness.UI(Function() W.DefinitionList(-1))
        File.WriteAllText(CriteriaFile, CStr(Harness.CallPrivate("PrepareForSaveSearch", 0L)))
        FindTests.NewTab("one two" & vbLf & "three one" & vbLf & "two")
        ' Switching to Find mode before opening the file means the Replace mode asserted below can
        ' only come from the file.
        Harness.CallPrivate("mnuFind_Click", W.mnuFind, EventArgs.Empty)
        ' An empty return means the file was read as criteria.
        Assert.That(Harness.CallPrivate("OpenSearchCriteria", CriteriaFile), [Is].EqualTo(""))
        Assert.That(Rows(), [Is].EqualTo(Before))
        Assert.That(Harness.UI(Function() W.DefinitionList(-1)), [Is].EqualTo(Definitions))
        Assert.That(Harness.CallPrivate("FindMode").ToString, [Is].EqualTo("Replace"))
        ' MultiSearch is set explicitly before searching again, so both searches run with the
        ' multi-search rows on.
        Harness.UI(Sub() W.MultiSearch = True)
        Harness.UI(Sub() W.btnFind.PerformButtonClick())
        Assert.That(Harness.UI(Function() W.lblTotalFound.Text), [Is].EqualTo(FoundBefore))
    End Sub

    <Test>
    Public Sub AFileThatIsNoCriteriaFileComesBackUnchanged()
        File.WriteAllText(CriteriaFile, "Find: x" & vbCrLf & "just text")
        ' Text that is not a saved criteria file, even text with a "Find:" line, is returned
        ' unchanged as its contents.
        Assert.That(Harness.CallPrivate("OpenSearchCriteria", CriteriaFile), [Is].EqualTo("Find: x" & vbCrLf & "just text"))
    End Sub

    <Test>
    Public Sub FavouriteSavesItsNameAndOpensItsCriteria()
        MakeCriteria()
        File.WriteAllText(CriteriaFile, CStr(Harness.CallPrivate("PrepareForSaveSearch", 0L)))
        Harness.CallPrivate("OpenSearchCriteria", CriteriaFile)
        ' The name prompt is answered OK with "My rows"; the node is then keyed by the file path
        ' under "Favorites", and its text is that name.
        Harness.AnswerDialog(Sub() Harness.CallOn(W, "btnFavorite_Click", W.btnFavorite, EventArgs.Empty), Sub(Box) Harness.Reply(Box, "OK", "My rows"))
        Dim Favourite As TreeNode = Harness.UI(Function() W.trvFileList.Nodes("Favorites").Nodes(CriteriaFile))
        Assert.That(Harness.UI(Function() Favourite.Text), [Is].EqualTo("My rows"))
        ' Favorites.cnf stores each entry as the name, then "::", then the path.
        StringAssert.Contains("My rows::" & CriteriaFile, File.ReadAllText(Path.Combine(Harness.Folder, "Favorites.cnf")))
        ' The criteria are closed first, so row 2's text afterwards can only come from opening the
        ' favourite with Enter.
        Harness.CallPrivate("lblCloseCriteria_Click", W.lblCloseCriteria, EventArgs.Empty)
        Harness.UI(Sub() W.trvFileList.SelectedNode = Favourite)
        Harness.CallPrivate("trvFileList_KeyDown", W.trvFileList, New KeyEventArgs(Keys.Enter))
        Assert.That(Harness.UI(Function() W.TabDetails.SearchData(2).rtbFind.Text), [Is].EqualTo("two" & vbLf & "three"))
    End Sub

    <Test>
    Public Sub SessionIsKeptOnCloseAndRestoredFromTheFile()
        Dim Session As String = Path.Combine(Harness.Folder, "LastSession.cnf")
        Dim KeptFile As String = Path.Combine(Path.GetTempPath, "galraLix-kept.txt")
        File.WriteAllText(KeptFile, "file text")
        FindTests.NewTab("kept text")
        Harness.CallPrivate("CreateNewTab", KeptFile, "")
        ' With FirstTime set, closing asks a question; the "Yes" reply must end with
        ' PreserveSession saved as True and the open tab's text written to LastSession.cnf.
        Harness.UI(Sub() W.GeneralSettings.FirstTime = True)
        Harness.AnswerDialog(Sub() Harness.CallOn(W, "frmSearch_FormClosing", W, New FormClosingEventArgs(CloseReason.UserClosing, False)), Sub(Box) Harness.Reply(Box, "Yes"))
        StringAssert.Contains("PreserveSession: True", File.ReadAllText(Path.Combine(Harness.Folder, "Setup.cnf")))
        StringAssert.Contains("Text: kept text", File.ReadAllText(Session))
        FindTests.NewTab("other")
        Harness.CallPrivate("RunSetup", Session, 0)
        ' Every tab page is listed, so after RunSetup the window holds exactly these three: the
        ' tab opened afterwards, then the saved text, then the saved file.
        Assert.That(Harness.UI(Function() W.tabAllFiles.TabPages.Cast(Of TabPage).Select(Function(p) CType(p.Tag, TabDetailsObj).rtbCurrentText.Text).ToArray), [Is].EqualTo({"other", "kept text", "file text"}))
        Harness.UI(Sub()
                       ' Saving with PreserveSession off stops later closes from keeping a
                       ' session.
                       W.GeneralSettings.PreserveSession = False
                       W.SaveSetup()
                   End Sub)
        File.Delete(Session)
        File.Delete(KeptFile)
    End Sub

    <Test>
    Public Sub SettingsAreSavedAndReadBackAndResetRemovesTheFile()
        Dim Setup As String = Path.Combine(Harness.Folder, "Setup.cnf")
        ' Setup.cnf already exists before this test, and it starts with the licence line.
        StringAssert.StartsWith("License: Demo", File.ReadAllText(Setup))
        Harness.CallPrivate("mnuOptions_Click", Nothing, EventArgs.Empty)
        ' Walks up from the selected grid item to the root, then searches the items one level
        ' under each category for the label, and raises the value-changed handler for it as an
        ' edit in the grid would.
        Dim Changed As Action(Of String) = Sub(Label) Harness.UI(Sub()
                                                                    Dim Item As GridItem = W.Property_Grid.SelectedGridItem
                                                                    Do While Item.Parent IsNot Nothing
                                                                        Item = Item.Parent
                                                                    Loop
                                                                    Dim Found As GridItem = Item.GridItems.Cast(Of GridItem).SelectMany(Function(c) c.GridItems.Cast(Of GridItem)).First(Function(g) g.Label = Label)
                                                                    Harness.CallOn(W, "Property_Grid_PropertyValueChanged", W.Property_Grid, New PropertyValueChangedEventArgs(Found, Nothing))
                                                                End Sub)
        Harness.UI(Sub() W.GeneralSettings.StatsFileNameFormula = "Path(0) + ""s.txt""")
        Changed("Stats file")
        ' Changing a setting saves Setup.cnf right away.
        StringAssert.Contains("StatsFileName: Path(0) + ""s.txt""", File.ReadAllText(Setup))
        Harness.UI(Sub() W.GeneralSettings.uCalcPath = Path.GetTempPath)
        Changed("Path")
        ' Both values are blanked in memory only, so the values asserted after RunSetup can come
        ' only from the file.
        Harness.UI(Sub()
                       W.GeneralSettings.StatsFileNameFormula = ""
                       W.GeneralSettings.uCalcPath = ""
                   End Sub)
        Harness.CallPrivate("RunSetup", Setup, 0)
        Assert.That(Harness.UI(Function() W.GeneralSettings.StatsFileNameFormula), [Is].EqualTo("Path(0) + ""s.txt"""))
        Assert.That(Harness.UI(Function() W.GeneralSettings.uCalcPath), [Is].EqualTo(Path.GetTempPath))
        Changed("Reset")
        ' "Reset" removes the settings file itself.
        Assert.That(File.Exists(Setup), [Is].False)
        Harness.UI(Sub()
                       W.GeneralSettings.StatsFileNameFormula = New SettingsProperties().StatsFileNameFormula
                       W.GeneralSettings.uCalcPath = New SettingsProperties().uCalcPath
                   End Sub)
        ' The defaults are put back and "Path" is raised again, so its handler runs with the
        ' default path.
        Changed("Path")
    End Sub
End Class
