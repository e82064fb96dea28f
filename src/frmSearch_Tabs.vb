' Manages the editor tabs of frmSearch: it creates tabs for untitled text, result text or files on
' disk, switches and closes them, and drives the hover close labels. Each TabPage carries its
' TabDetailsObj in its Tag. The form-wide TabDetails field is pointed at that object by
' CreateNewTab and again by tabAllFiles_SelectedIndexChanged, so every other method here acts on
' whichever tab that field names. The same state feeds the FindMode switch, the keyboard
' shortcuts, the row/column jump boxes, the incremental search timer, and the sizing and growth of
' the multi-search criteria rows.
Imports System.Runtime.InteropServices
Imports System.IO
Partial Public Class frmSearch

    ''' <summary>
    ''' Builds a TabDetailsObj and its TabPage, fills the editor from one of three sources, and
    ''' returns the object, which is also left in the TabDetails field. An empty FileName gives an
    ''' untitled tab. One of the five result names gives a result tab whose lines open files on
    ''' double click. Any other name is read from disk, through a uCalc expression when the
    ''' extension has one and as plain text otherwise.
    ''' </summary>
    Private Function CreateNewTab(Optional ByVal FileName As String = "", Optional ByVal OpenAs As String = "") As TabDetailsObj
        Dim MyTabPage As New TabPage
        Dim FileNameOnly As String = ""
        ' TabDetails is assigned first because the helpers called further down read the form
        ' field, not a local.
        TabDetails = New TabDetailsObj
        TabDetails.NewEditor.Parent = MyTabPage
        TabDetails.TabPage = MyTabPage
        TabDetails.rtbCurrentText.WordWrap = GeneralSettings.WordWrap
        ' Reset only at the very end, after the page has been added, selected and possibly closed
        ' again.
        IsCreatingTab = True
        ' With common search on, the tab takes SearchDataShared as its SearchData instead of
        ' getting its own.
        If btnCommonSearch.Checked = True Then
            TabDetails.SearchData = SearchDataShared
        End If

        If FileName = "" Then
            MyTabPage.Text = "NoName.Txt"
        ElseIf FileName = "Search Result" Or FileName = "Filter Result" Or _
            FileName = "Replace All Result" Or FileName = "Transform Result" Or _
            FileName = "Transform Preview" Then
            MyTabPage.Text = FileName
            ' Cleared so that a result tab stores an empty TabDetails.FileName and skips the
            ' disk-file branch.
            FileName = ""
            ToolTip1.SetToolTip(TabDetails.rtbCurrentText, "Double click a line to open the file.")
            AddHandler TabDetails.rtbCurrentText.DoubleClick, AddressOf rtbCurrentText_DoubleClick
        Else
            ' A definition file applies when the opened file is among those in its directory that
            ' match the definition's FileTypes pattern, compared by full path. If several match,
            ' the last one in DefinitionFiles wins. For example, pattern "*.txt" and file
            ' "D\a.txt" list D\*.txt, a.txt is found, and FileNameOnly takes that definition's
            ' FileName.
            Dim fi As New FileInfo(FileName)
            Dim di As New DirectoryInfo(fi.DirectoryName)
            For Each DefFile As DefinitionFileClass In GeneralSettings.DefinitionFiles
                For Each MyFI As FileInfo In di.GetFiles(DefFile.FileTypes)
                    If MyFI.FullName = FileName Then
                        FileNameOnly = DefFile.FileName
                    End If
                Next
            Next
            If FileNameOnly <> "" Then
                UpdateDefinitionGrid(System.IO.File.ReadAllText(CheckuCalcPath(FileNameOnly, False)), False)
            End If
            ' Read after the optional UpdateDefinitionGrid call, so a definition file that matched
            ' is already loaded when the tab takes its Definitions.
            TabDetails.Definitions = DefinitionList(-1)

            Dim uCalcExpressionHandle As Integer
            ' Extensions are looked up upper-cased, so ".txt" and ".TXT" reach the same entry. A
            ' file type is set up lazily, by the first file opened with it.
            If FileTypes.ContainsKey(UCase(fi.Extension)) Then
                Dim fileType As FileTypesDetailsClass = FileTypes(UCase(fi.Extension))
                If fileType.Initialized = False Then
                    FileTypeSetup(fileType, False)
                End If
                ' A non-empty OpenAs takes its expression from CurrentFileType rather than from
                ' this file's own type.
                If OpenAs.Length > 0 Then
                    uCalcExpressionHandle = CurrentFileType.OpenAs(OpenAs)
                Else
                    uCalcExpressionHandle = fileType.ExpressionHandle
                End If
                ' A zero handle means no expression; the file then falls through to the plain-text
                ' LoadFile below. Otherwise the file name reaches the expression through
                ' FileNameVariable, and the evaluated string becomes the editor text.
                If uCalcExpressionHandle <> 0 Then
                    btnStatus.Text = "Opening " & FileName
                    DisplayStatus(True)
                    uCalcVBNET.ucSetVariableValueStr(FileNameVariable, FileName)
                    TabDetails.rtbCurrentText.Text = uCalcVBNET.ucEvaluateStr(uCalcExpressionHandle)
                    TabDetails.OpenAs = OpenAs
                    ' The flag is cleared before HighlightResultsIfNecessary runs. The search data
                    ' is then reset to exactly two empty entries: entry 0 and one criterion row.
                    If TabDetails.IsHighlighted Then
                        TabDetails.IsHighlighted = False
                        HighlightResultsIfNecessary()
                        TabDetails.SearchData.Clear()
                        TabDetails.SearchData.AddRange(New SearchDataDetails() {New SearchDataDetails, New SearchDataDetails})
                    End If
                End If
                ' Outside the handle check, so the status display is turned off for every known
                ' extension, even when nothing was shown.
                DisplayStatus(False)
            End If
            If uCalcExpressionHandle = 0 Then
                TabDetails.rtbCurrentText.LoadFile(FileName, RichTextBoxStreamType.PlainText)
            End If
            ' The text just loaded counts as unmodified.
            TabDetails.ModifiedSinceLastSave = False
            MyTabPage.Text = fi.Name
            ' The tooltip holds the full path, the size with thousands separators and the last
            ' write time.
            MyTabPage.ToolTipText = _
                FileName & vbLf & _
                "Original size:" & Format(fi.Length, " ###,###,###,### bytes") & vbLf & _
                "Last write: " & Format(fi.LastWriteTime, "General Date")
            ' The recent-files tree is keyed by the full path, so reopening a file doesn't add a
            ' second node.
            If NodeRecentFiles.Nodes.ContainsKey(FileName) = False Then
                AddFileToTree(NodeRecentFiles, FileName, "")
            End If
            ' Wrap is turned off when DisplaySearchLineOrNot returns True for the text. Because
            ' Panel1Collapsed follows WordWrap, the line-number panel shows only while wrap is
            ' off.
            TabDetails.rtbCurrentText.WordWrap = Not DisplaySearchLineOrNot(TabDetails.rtbCurrentText.Text)
            TabDetails.NewEditor.SplitLineNumberAndText.Panel1Collapsed = TabDetails.rtbCurrentText.WordWrap
            If TabDetails.rtbCurrentText.WordWrap Then
                lblWordWrap.Text = "   Wrap: On"
            Else
                lblWordWrap.Text = "   Wrap: Off"
            End If
        End If
        ' Runs for every kind of tab, once the text is in place.
        lblLineNumbers_Click(Nothing, Nothing)
        TabDetails.FileName = FileName
        TabDetails.TabName = MyTabPage.Text
        TabDetails.NewEditor.rtbUserText_SelectionChanged(Nothing, Nothing)
        If Not IsPerformingSearch Then
            TabDetails.rtbCurrentText.Focus()
        End If

        ' The trailing spaces leave room on the tab for lblTabCurrentX, which is placed 3 pixels
        ' inside the selected tab's right edge.
        MyTabPage.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
        ' tabAllFiles_SelectedIndexChanged reads this Tag back into TabDetails.
        MyTabPage.Tag = TabDetails
        MyTabPage.Text &= "      "
        If btnCommonSearch.Checked = False Then
            UpdateSearchTable(-1)
        End If

        ' Selecting the new page raises tabAllFiles_SelectedIndexChanged when the index changes,
        ' which syncs the form to this tab.
        tabAllFiles.TabPages.Add(MyTabPage)
        tabAllFiles.SelectedIndex = tabAllFiles.TabCount - 1
        ' lblCreateNewTab sits 3 pixels right of the last tab. The same two placements are
        ' repeated after switching and closing tabs.
        lblCreateNewTab.Left = tabAllFiles.GetTabRect(tabAllFiles.TabCount - 1).Right + 3
        lblTabCurrentX.Left = tabAllFiles.GetTabRect(tabAllFiles.SelectedIndex).Right - lblTabCurrentX.Width - 3

        ' When a script asked for it, the tab just made is closed at once. The flag is reset on
        ' every call, so it acts on one tab only.
        If CloseFileFromScript Then
            CloseTab(tabAllFiles.SelectedIndex)
        End If
        CloseFileFromScript = False
        IsCreatingTab = False
        ' The same object that the new page's Tag holds.
        Return TabDetails
    End Function

    ''' <summary>
    ''' Copies definitions and search criteria from Source to Dest and marks Dest to reload its
    ''' definitions. When both hold the same SearchData object, nothing is copied, since clearing
    ''' Dest's list would empty Source's too. Otherwise Dest gets one new SearchDataDetails per
    ''' Source entry, filled by CopySearchData, so the counts match afterwards.
    ''' </summary>
    Public Sub CopyTabDetails(Source As TabDetailsObj, Dest As TabDetailsObj)
        Dest.Definitions = Source.Definitions
        Dest.MustReloadDefinitions = True
        If Source.SearchData Is Dest.SearchData = False Then
            Dest.SearchData.Clear()
            For i As Integer = 0 To Source.SearchData.Count - 1
                Dest.SearchData.Add(New SearchDataDetails)
                CopySearchData(Source.SearchData(i), Dest.SearchData(i))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Brings the form into step with the selected tab: title, uCalc default thread, close labels,
    ''' search table, definitions, match count and the properties combo. Nothing is done while no
    ''' page exists.
    ''' </summary>
    Private Sub tabAllFiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabAllFiles.SelectedIndexChanged
        If tabAllFiles.TabPages.Count > 0 Then
            TabDetails = tabAllFiles.SelectedTab.Tag
            Me.Text = ProductNameAndVersion & " - " & TabDetails.FileName
            uCalcVBNET.uCalc(uc_SetDefaultThread, "", TabDetails.uCalcFileThread, 0, 0, 0) 'ResetStack
            lblCreateNewTab.Left = tabAllFiles.GetTabRect(tabAllFiles.TabCount - 1).Right + 3
            lblTabCurrentX.Left = tabAllFiles.GetTabRect(tabAllFiles.SelectedIndex).Right - lblTabCurrentX.Width - 3
            ' Both flags are saved before the search and definition updates below. During a search
            ' they are restored; otherwise MustReloadDefinitions is forced True at the end.
            Dim MustReloadBefore, MustSearchBefore As Boolean
            MustReloadBefore = TabDetails.MustReloadDefinitions
            MustSearchBefore = TabDetails.MustPerformFullSearch
            ' Common search shares its criteria, so nothing is rebuilt. With AllOpenFiles, the
            ' search saved by PrepareForSaveSearch(0L) is reopened into this tab. Otherwise the
            ' table and definition grid are rebuilt from the tab.
            If btnCommonSearch.Checked Then
            ElseIf cmbSearchIn.SelectedIndex = SearchIn.AllOpenFiles Then
                PrepareForOpenSearch(PrepareForSaveSearch(0L), False)
            Else
                UpdateSearchTable(-1)
                UpdateDefinitionGrid(TabDetails.Definitions, False)
            End If
            If IsPerformingSearch Then
                TabDetails.MustReloadDefinitions = MustReloadBefore
            End If
            If IsPerformingSearch Then
                TabDetails.MustPerformFullSearch = MustSearchBefore
            End If

            ' When searching all open files, TotalMatches is left as it stands rather than taken
            ' from this tab's own count.
            If cmbSearchIn.SelectedIndex <> SearchIn.AllOpenFiles Then
                ' searchIn is not ResultsWindow
                TotalMatches = TabDetails.OccurenceCount
            End If
            Show_nth()
            TabDetails.NewEditor.rtbUserText_SelectionChanged(Nothing, Nothing)
            If Not IsPerformingSearch Then
                TabDetails.MustReloadDefinitions = True
            End If
            If Not IsPerformingSearch Then
                TabDetails.rtbCurrentText.Focus()
            End If

            ' Rebuilt with a single entry for the current file, which is then selected.
            Me.cmbSelectedObject.Items.Clear()
            Me.cmbSelectedObject.Items.Add("File properties for: " & TabDetails.FileName)
            Me.cmbSelectedObject.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Finds the tab under the pointer; FileToClose stays -1 when there is none. The hover X
    ''' appears only over a tab that isn't selected, since the selected one has lblTabCurrentX.
    ''' timerTabX hides the label later.
    ''' </summary>
    Private Sub tabAllFiles_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles tabAllFiles.MouseMove
        FileToClose = -1
        TabHover = True
        For i As Integer = 0 To tabAllFiles.TabCount - 1
            If tabAllFiles.GetTabRect(i).Contains(e.Location) Then
                FileToClose = i
            End If
        Next
        If FileToClose > -1 AndAlso FileToClose <> tabAllFiles.SelectedIndex Then
            lblTabHoverX.Left = tabAllFiles.GetTabRect(FileToClose).Right - lblTabHoverX.Width - 5
            lblTabHoverX.Visible = True
            lblTabHoverX.BackColor = System.Drawing.Color.Aqua
            timerTabX.Enabled = True
        End If
    End Sub

    Private Sub tabAllFiles_MouseLeave(sender As Object, e As EventArgs) Handles tabAllFiles.MouseLeave
        TabHover = False
    End Sub

    ''' <summary>
    ''' Any of the three labels gets a border while the pointer is on it. TabHoverX keeps timerTabX
    ''' from hiding the hover X while the pointer is over it.
    ''' </summary>
    Private Sub lblTabHoverX_MouseMove(sender As Object, e As MouseEventArgs) Handles lblTabHoverX.MouseMove, lblCloseCriteria.MouseMove, lblTabCurrentX.MouseMove
        If sender Is lblTabHoverX Then
            TabHoverX = True
        End If
        CType(sender, Label).BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub lblTabHoverX_MouseLeave(sender As Object, e As EventArgs) Handles lblTabHoverX.MouseLeave, lblCloseCriteria.MouseLeave, lblTabCurrentX.MouseLeave
        ' Mono remakes the label's window when its border changes, and raises MouseLeave then
        ' though the pointer is still on the label; only a pointer that is off it leaves.
        Dim Lbl As Label = CType(sender, Label)
        If Lbl.Visible AndAlso Lbl.Parent IsNot Nothing AndAlso Lbl.Parent.RectangleToScreen(Lbl.Bounds).Contains(MousePosition) Then Exit Sub
        If sender Is lblTabHoverX Then
            TabHoverX = False
        End If
        Lbl.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' Hides the hover X only once the pointer is off both the tab strip and the label, then stops.
    ''' The next MouseMove over an unselected tab restarts it.
    ''' </summary>
    Private Sub timerTabX_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerTabX.Tick
        If TabHover = False AndAlso TabHoverX = False Then
            lblTabHoverX.Visible = False
            timerTabX.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Index must be a valid page index. Afterwards the tab at the same index is selected, or the
    ''' last tab if the closed one was last. For example, closing index 2 of 3 tabs selects
    ''' Math.Min(2, 1) = 1.
    ''' </summary>
    Private Sub CloseTab(Index As Integer)
        lblTabHoverX.Visible = False
        ' At least one tab always remains; closing the last one opens an empty tab. It opens
        ' first, because Mono fails when focus leaves a tab control that has no tab.
        If tabAllFiles.TabCount = 1 Then
            CreateNewTab()
        End If
        tabAllFiles.DeselectTab(Index)
        tabAllFiles.TabPages.RemoveAt(Index)

        lblCreateNewTab.Left = tabAllFiles.GetTabRect(tabAllFiles.TabCount - 1).Right + 3
        lblTabCurrentX.Left = tabAllFiles.GetTabRect(tabAllFiles.SelectedIndex).Right - lblTabCurrentX.Width - 3
        tabAllFiles.SelectedIndex = Math.Min(Index, tabAllFiles.TabCount - 1)
    End Sub

    Private Sub lblCloseFile_Click(sender As System.Object, e As System.EventArgs) Handles lblTabHoverX.Click, lblTabCurrentX.Click
        ' The current-tab X closes the selected tab. The hover X closes FileToClose, the tab last
        ' found under the pointer by tabAllFiles_MouseMove.
        CloseTab(If(sender Is lblTabCurrentX, tabAllFiles.SelectedIndex, FileToClose))
    End Sub

    ''' <summary>
    ''' Switching mode rebuilds the find toolbar and the table layout; the getter only returns
    ''' FindMode_.
    ''' </summary>
    Private Property FindMode() As FindModeEnum
        Get
            Return FindMode_
        End Get
        Set(value As FindModeEnum)
            ' The statics persist across calls, so each mode gets back its own cmbReplace text.
            ' The text is saved under the old mode before FindMode_ is overwritten, and an empty
            ' filter becomes "{Self}". For example, with "abc" in Replace, a switch to Filter
            ' shows "{Self}" the first time, and switching back shows "abc" again.
            Static PreviousReplace As String = ""
            Static PreviousFilter As String = ""
            Dim i As Integer
            If FindMode_ = FindModeEnum.Replace Then PreviousReplace = cmbReplace.Text
            If FindMode_ = FindModeEnum.Filter Then PreviousFilter = cmbReplace.Text
            If PreviousFilter = "" Then PreviousFilter = "{Self}"

            FindMode_ = value

            btnFind.Text = FindMode_.ToString & ":"
            btnReplaceAll.Visible = False
            cmbReplace.Visible = True
            ' Also hidden in MultiSearch, where every criterion row has its own rtbReplace.
            If value = FindModeEnum.Find OrElse MultiSearch Then cmbReplace.Visible = False
            lblToolStripReplace.Visible = cmbReplace.Visible
            ' Any mode change forces a full search.
            TabDetails.MustPerformFullSearch = True
            LastDirection = Forward '// for MultiSEarch
            If value = FindModeEnum.Find Then
                btnFind.ToolTipText = "Click here to perform a search."
                ' Column 3 of tableSearch gets zero width in Find mode. In the other modes it is
                ' auto-sized and given column 2's width.
                tableSearch.ColumnStyles(3).SizeType = SizeType.Absolute
                tableSearch.ColumnStyles(3).Width = 0
            Else
                If value = FindModeEnum.Replace Then
                    btnFind.ToolTipText = "Click here to replace the next occurence."
                    lblReplace.Text = "Replace with"
                    cmbReplace.Text = PreviousReplace
                    btnReplaceAll.Visible = True
                Else
                    btnFind.ToolTipText = "Click here to filter the text."
                    lblReplace.Text = "Filter with"
                    cmbReplace.Text = PreviousFilter
                    mnu_uCalcPatterns.Checked = True ' to enhance the work done for mnu_uCalcPatterns.Checked's Setter
                End If
                lblToolStripReplace.Text = "with:"
                tableSearch.ColumnStyles(3).SizeType = SizeType.AutoSize
                tableSearch.ColumnStyles(3).Width = tableSearch.ColumnStyles(2).Width
            End If
            ' Row 0 is skipped. The replace boxes of rows 1 onward are in the tab order only
            ' outside Find mode.
            For i = 1 To TabDetails.SearchData.Count - 1
                TabDetails.SearchData(i).rtbReplace.TabStop = value <> FindModeEnum.Find
            Next
            toolstripFind.PerformLayout()

        End Set

    End Property

    ''' <summary>
    ''' Ctrl+F, I, H or R choose the mode and move focus to the search input. Ctrl+N opens a tab,
    ''' Ctrl+O opens the file list, and F2 and F3 step to the previous or next match.
    ''' </summary>
    Private Sub frmSearch_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' The character of a key taken as a command below doesn't reach the editor (Mono's box
        ' takes Ctrl+H as Backspace); the editor still sees the key go down.
        If e.Control AndAlso {Keys.F, Keys.H, Keys.R, Keys.I, Keys.N, Keys.O, Keys.S}.Contains(e.KeyCode) Then e.SuppressKeyPress = True : e.Handled = False

        If e.Control Then
            If e.KeyCode = Keys.F OrElse e.KeyCode = Keys.I OrElse e.KeyCode = Keys.H OrElse e.KeyCode = Keys.R Then
                If e.KeyCode = Keys.F Then
                    Me.FindMode = FindModeEnum.Find
                End If
                '//e.code==H or R;
                If e.KeyCode = Keys.H OrElse e.KeyCode = Keys.R Then
                    Me.FindMode = FindModeEnum.Replace
                End If
                If e.KeyCode = Keys.I Then
                    Me.FindMode = FindModeEnum.Filter
                End If
                ' In MultiSearch, focus goes to the first criterion row, index 1.
                If MultiSearch Then
                    TabDetails.SearchData(1).rtbFind.Focus()
                Else
                    ' Selected editor text is copied into cmbFind, and all of it is selected so
                    ' that typing replaces it.
                    If TabDetails.rtbCurrentText.SelectionLength > 0 Then
                        cmbFind.Text = TabDetails.rtbCurrentText.SelectedText
                    End If
                    cmbFind.Focus()
                    cmbFind.Select(0, cmbFind.Text.Length)
                End If
            End If
        End If


        If e.Control AndAlso e.KeyCode = Keys.N Then
            CreateNewTab()
        End If

        If e.Control AndAlso e.KeyCode = Keys.O Then
            trvFileList.Focus()
            btnFileListToggle.Checked = True
        End If

        If e.Control AndAlso e.KeyCode = Keys.S Then
            MsgBox("Save [This beta doesn't save yet]")
        End If

        If e.KeyCode = Keys.F2 Then
            ' The button is passed as sender, so the shared handler can tell the direction.
            btnFindPrevorNext_Click(btnFindPrevious, e)
        End If
        If e.KeyCode = Keys.F3 Then
            btnFindPrevorNext_Click(btnFindNext, e)
        End If

    End Sub

    Private Sub GoToRowCol(sender As Object)

        Dim rtb As RichTextBox = TabDetails.rtbCurrentText
        If txtRow.Text.Contains("+") Or txtRow.Text.Contains("-") Then
            txtRow.Text = CInt(txtRow.Text) + _
                rtb.GetLineFromCharIndex(rtb.SelectionStart) + 1
        End If
        If txtPos.Text.Contains("+") Or txtPos.Text.Contains("-") Then
            txtPos.Text = CInt(txtPos.Text) + rtb.SelectionStart + 1
        End If
        If txtSelectionLength.Text.Contains("+") Or txtSelectionLength.Text.Contains("-") Then
            txtSelectionLength.Text = CInt(txtSelectionLength.Text) + rtb.SelectionLength
        End If

        ' The row is clamped to the line count and made 0-based; an empty text has row 0 and no
        ' columns.
        Dim row As Integer = _
              Math.Max(0, Math.Min(CInt(txtRow.Text), _
              rtb.Lines.Count) - 1)
        ' Capped at the row's length, so a column past the line end lands at the end of that line.
        Dim col As Integer = _
            Math.Min(CInt(txtCol.Text) - 1, _
            If(rtb.Lines.Count = 0, 0, rtb.Lines(row).Length))

        ' A jump from txtPos uses the position, clamped to 0 through TextLength - 1. Every other
        ' box jumps by row and column.
        If sender Is txtPos Then
            rtb.SelectionStart = Math.Min(rtb.TextLength - 1, _
                    Math.Max(0, CInt(txtPos.Text) - 1))
        Else
            rtb.SelectionStart = rtb.GetFirstCharIndexFromLine(row) + col
        End If
        rtb.SelectionLength = CInt(txtSelectionLength.Text)
        rtb.Focus()
    End Sub

    ''' <summary>
    ''' Shared by the five jump boxes. The nth box may also be relative, to TabDetails.nth. It jumps
    ''' to the nth match through Find when focused; the other boxes go through GoToRowCol.
    ''' </summary>
    Private Sub txtRow_KeyDown(sender As Object, e As KeyEventArgs) Handles txtRow.KeyDown, txtCol.KeyDown, txtFind_nth.KeyDown, txtPos.KeyDown, txtSelectionLength.KeyDown
        txtFind_nth.ForeColor = DefaultForeColor
        ' Enter triggers the jump, and the key press is suppressed.
        If e.KeyValue = Keys.Enter Then
            e.SuppressKeyPress = True

            If txtFind_nth.Text.Contains("+") OrElse txtFind_nth.Text.Contains("-") Then
                txtFind_nth.Text = CInt(txtFind_nth.Text) + TabDetails.nth
            End If

            If txtFind_nth.Focused Then
                Find(JumpTo_nth, CInt(txtFind_nth.Text), 1, -1, uc_Find)
            Else
                GoToRowCol(sender)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles the jump strip and shows the limits: the line count, the current line's length plus
    ''' one (a column after the last character) and the text length. Empty text shows " / 1". The
    ''' column limit is filled only while CurrentRow is within the line count. Focus then goes to
    ''' the box matching the label clicked.
    ''' </summary>
    Private Sub lblRow_Click(sender As Object, e As System.EventArgs) Handles lblRow.Click, lblCol.Click, lblSelectionLength.Click, lblPos.Click
        With TabDetails
            toolstripRowColEdit.Visible = Not toolstripRowColEdit.Visible
            lblMaxRow.Text = " / " & .rtbCurrentText.Lines.Count
            lblMaxColumn.Text = " / "
            If .CurrentRow <= .rtbCurrentText.Lines.Count Then
                If .rtbCurrentText.Text = "" Then
                    lblMaxColumn.Text = " / 1"
                Else
                    lblMaxColumn.Text = " / " & .rtbCurrentText.Lines(.CurrentRow - 1).Length + 1
                End If
            End If
            lblMaxPos.Text = " / " & .rtbCurrentText.TextLength
            If sender Is lblRow Then
                txtRow.Focus()
            End If
            If sender Is lblCol Then
                txtCol.Focus()
            End If
            If sender Is lblPos Then
                txtPos.Focus()
            End If
            If sender Is lblSelectionLength Then
                txtSelectionLength.Focus()
            End If
        End With
    End Sub

    Private Sub btnFileListToggle_CheckedChanged(sender As Object, e As EventArgs) Handles btnFileListToggle.CheckedChanged
        ' The file list panel shows while the button is checked.
        splitFileAndSearch.Panel1Collapsed = Not btnFileListToggle.Checked
    End Sub

    Private Sub btnFileOk_Click(sender As Object, e As EventArgs) Handles btnFileOk.Click
        SelectFileOrDirectory(txtPath.Text)
    End Sub

    Private Sub btnProperties_CheckedChanged(sender As Object, e As EventArgs) Handles btnProperties.CheckedChanged
        ' The property grid panel shows while the button is checked.
        splitAllAndPropertyGrid.Panel2Collapsed = Not btnProperties.Checked
    End Sub

    Private Sub lblCreateNewTab_Click(sender As Object, e As EventArgs) Handles lblCreateNewTab.Click
        CreateNewTab()
    End Sub


    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnHelp.Click
        ' The help box follows the button's checked state.
        txtHelpBox.Visible = btnHelp.Checked
        txtHelpBox.Focus()
    End Sub


    ''' <summary>
    ''' cmbFind_TextChanged restarts this timer on every keystroke, so it fires only after typing
    ''' pauses. Clearing the selection makes the search start from the caret, and stopping the timer
    ''' makes it run once per pause.
    ''' </summary>
    Private Sub timerIncrementalSearch_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerIncrementalSearch.Tick
        TabDetails.rtbCurrentText.SelectionLength = 0
        timerIncrementalSearch.Stop()
        IncrementalSearchNext = True
        Find(Forward, 0, 1, -1, uc_Find)
    End Sub

    ''' <summary>
    ''' The box grows to text width plus 20 when the text measures between 130 and 300 pixels, and
    ''' drops back to 150 when the text is under 130. For example, 200 gives 220; a later 100 gives
    ''' 150; 300 or more leaves the width as it was.
    ''' </summary>
    Private Sub cmbFind_TextChanged(sender As System.Object, e As System.EventArgs) Handles cmbFind.TextChanged, cmbReplace.TextChanged
        With DirectCast(sender, ToolStripComboBox)
            Dim ItemWidth As Integer = TextRenderer.MeasureText(.Text, .Font).Width
            If ItemWidth > 130 And ItemWidth < 300 Then
                .Width = ItemWidth + 20
            End If
            If .Width > 150 And ItemWidth < 130 Then
                .Width = 150
            End If
        End With
        TabDetails.MustPerformFullSearch = True
        If sender Is cmbFind AndAlso mnuIncrementalSearch.Checked Then
            txtFind_nth.Text = ""
            lblTotalFound.Text = "of"
            timerIncrementalSearch.Stop()
            timerIncrementalSearch.Start()
        End If
    End Sub


    ''' <summary>
    ''' Handles edits to the criterion row controls; the sender's Tag says which kind changed. Row 0
    ''' acts as a master row: its Enabled box sets every other row. A change in another row makes
    ''' row 0 checked only when all rows from 1 on are checked.
    ''' </summary>
    Private Sub SearchCriteria_Changed(sender As Object, e As EventArgs)
        Dim Enabled As Boolean = True
        Dim PassTo As Integer = 6
        Dim WhatChanged As String = CStr(DirectCast(sender, Control).Tag)
        TabDetails.MustPerformFullSearch = True


        With TabDetails.SearchData(TabDetails.SelectedSearchIndex)
            If WhatChanged = "Enabled" Then
                For i As Integer = 1 To TabDetails.SearchData.Count - 1
                    If TabDetails.SelectedSearchIndex = 0 Then
                        TabDetails.SearchData(i).chkEnabled.Checked = TabDetails.SearchData(0).chkEnabled.Checked
                    End If
                    If Not TabDetails.SearchData(i).chkEnabled.Checked Then
                        Enabled = False
                    End If
                Next
                If TabDetails.SelectedSearchIndex > 0 Then
                    TabDetails.SearchData(0).chkEnabled.Checked = Enabled
                End If
            End If
            ' Resize rtbFind and rtbReplace heights, and expand width of rtbFind as necessary.
            If WhatChanged = "rtbFind" OrElse WhatChanged = "rtbReplace" Then
                Dim rtb As RichTextBox = CType(sender, RichTextBox)
                Dim i As Integer
                Dim rtbWidth As Integer = TextRenderer.MeasureText(rtb.Text, rtb.Font).Width
                ' Both boxes of the row get the taller of the two text heights, clamped to
                ' 20..500, so they stay level.
                Dim rtbHeight As Integer = Math.Max(TextRenderer.MeasureText(.rtbFind.Text, .rtbFind.Font).Height, TextRenderer.MeasureText(.rtbReplace.Text, .rtbReplace.Font).Height)

                rtbHeight = Math.Max(20, rtbHeight)
                rtbHeight = Math.Min(500, rtbHeight)
                .rtbFind.Height = rtbHeight
                .rtbReplace.Height = rtbHeight
                ' Shows a multi-line entry from its first line without moving the caret.
                If rtb.Lines.Count > 1 Then
                    ' Scroll to the beginning if the string is multiline
                    Dim SelStart As Integer = rtb.SelectionStart
                    rtb.SelectionStart = 0
                    rtb.ScrollToCaret()
                    rtb.SelectionStart = SelStart
                End If
                ' The width is the widest text in that column over rows 1 onward, limited to at
                ' least 150 and at most (splitCriteriaAndDefinitions.Width - 200) \ ColNumber. For
                ' example, a 1000-wide container in Replace mode allows 800 \ 2 = 400; text
                ' measuring 450 gives 400, and text measuring 100 gives 150. Every row gets the
                ' same width, and lblPass follows rtbFind in rows whose Pass is above 0.
                For i = 1 To TabDetails.SearchData.Count - 1
                    If WhatChanged = "rtbFind" Then
                        rtb = TabDetails.SearchData(i).rtbFind
                    Else
                        rtb = TabDetails.SearchData(i).rtbReplace
                    End If
                    rtbWidth = Math.Max(rtbWidth, TextRenderer.MeasureText(rtb.Text, rtb.Font).Width)
                Next
                Dim ColNumber As Integer = 2
                If FindMode = FindModeEnum.Find Then ColNumber = 1
                ' //ColNumber is the number of columns in the tableSearch that their width constitute the width of the Container
                rtbWidth = Math.Max(150, Math.Min(((splitCriteriaAndDefinitions.Width - 200) \ ColNumber), rtbWidth))
                For i = 1 To TabDetails.SearchData.Count - 1
                    With TabDetails.SearchData(i)
                        If WhatChanged = "rtbFind" Then
                            .rtbFind.Width = rtbWidth
                        Else
                            .rtbReplace.Width = rtbWidth
                        End If
                        If .Pass > 0 Then
                            .lblPass.Width = .rtbFind.Width
                        End If
                    End With
                Next
            End If
        End With

        ' In MultiSearch, typing in the last row's find box appends a row, so an empty row always
        ' waits at the bottom. SelectedSearchIndex stays on the row being edited, now second to
        ' last.
        If MultiSearch AndAlso TabDetails.SelectedSearchIndex = TabDetails.SearchData.Count - 1 AndAlso
            sender Is TabDetails.SearchData(TabDetails.SelectedSearchIndex).rtbFind Then

            TabDetails.SearchData(TabDetails.SelectedSearchIndex).txtMatchesFound.Text = "0"
            TabDetails.SearchData.Add(New SearchDataDetails)
            AddSearchCriteria(TabDetails.SearchData.Count - 1)
            TabDetails.SelectedSearchIndex = TabDetails.SearchData.Count - 2

            ' The last 8 entries of TableControls are taken as the new row's controls and added to
            ' the table.
            tableSearch.Controls.AddRange(TableControls.GetRange(TableControls.Count - 8, 8).ToArray)


            ' The new row starts with row 0's settings.
            CopySearchData(0, TabDetails.SearchData.Count - 1)

            ' The colour index equals the row count after the append, and Count < list Count keeps
            ' it valid. For example, with 3 rows the colour at index 3 is used, which needs a list
            ' of at least 4. Without auto increment, the row copies row 0's colour.
            If GeneralSettings.AutoColorIncrement AndAlso TabDetails.SearchData.Count < GeneralSettings.AutoColorIncrementList.Count Then
                If TabDetails.SearchData(TabDetails.SearchData.Count - 1).Highlight Then
                    TabDetails.SearchData(TabDetails.SearchData.Count - 1).lblColor.BackColor = _
                    GeneralSettings.AutoColorIncrementList.Item(TabDetails.SearchData.Count)
                End If
                TabDetails.SearchData(TabDetails.SearchData.Count - 1).BackColor = _
                    GeneralSettings.AutoColorIncrementList.Item(TabDetails.SearchData.Count)
            Else
                TabDetails.SearchData(TabDetails.SearchData.Count - 1).lblColor.BackColor = TabDetails.SearchData(0).lblColor.BackColor
            End If
            TabDetails.SearchData(TabDetails.SearchData.Count - 1).lblColor.ForeColor = TabDetails.SearchData(0).lblColor.ForeColor
            TabDetails.SearchData(TabDetails.SearchData.Count - 1).lblColor.Font = TabDetails.SearchData(0).lblColor.Font
            ' Focus goes back to the find box that was being typed in.
            TabDetails.SearchData(TabDetails.SelectedSearchIndex).rtbFind.Focus()
        End If

    End Sub


End Class
