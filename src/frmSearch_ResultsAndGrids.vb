Imports System.Drawing.Drawing2D
Imports System.Threading
Imports System.Text.RegularExpressions
Imports System.IO

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    Private Property TransformPath As String
        Get
            Return GeneralSettings.TransformDialogStartingDirectory
        End Get
        Set(value As String)
            GeneralSettings.TransformDialogStartingDirectory = value
            ' Both dialogs share this folder, and SaveSetup stores it straight away.
            SaveCriteriaFileDialog.InitialDirectory = value
            OpenCriteriaFileDialog.InitialDirectory = value
            SaveSetup()
        End Set
    End Property

    Friend Sub SaveMatchCache(ByVal t As Integer)
        Dim Match As MatchesCacheClass
        Dim Start As Integer = 1
        If cmbSearchIn.SelectedIndex = SearchIn.CurrentFile Then
            ' Searching in CurrentFile fills the cache a piece at a time from CheckForStopFunc, so only
            ' entries beyond those already cached are appended.
            Start = MatchList.Count
        End If
        For i As Integer = Start To uCalcVBNET.uCalc(uc_FindGetCount, "", 0, 0, 0, t)  'Save match location
            Match = New MatchesCacheClass
            Match.Start = uCalcVBNET.uCalc(uc_FindGetStart, "", i, 0, 0, t)
            Match.Length = uCalcVBNET.uCalc(uc_FindGetLength, "", i, 0, 0, t)
            Match.TabIndex = tabAllFiles.SelectedIndex
            With TabDetails.SearchData(uCalcVBNET.uCalc(uc_FindGetIndex, "", i, 0, 0, t))
                Match.Highlight = .Highlight
                If .Highlight Then
                    Match.ForeColor = .ForeColor
                    Match.BackColor = .BackColor
                    If .Font IsNot Nothing Then
                        Match.Font = .Font
                    End If
                End If
            End With
            MatchList.Add(Match)
        Next
        ' Index 0 of MatchList is a placeholder, so the real match count is one less than Count.
        TotalMatches = MatchList.Count - 1
    End Sub

    Private Sub ShowResults(ByVal Direction As Integer, Optional ByVal ToNth As Integer = 0, Optional ByVal MultiFile As Boolean = False) 'Making ToNth ByVal ensures the program retains the initial matchloc while iterating through the positions
        Dim CaretPos As Integer = TabDetails.rtbCurrentText.SelectionStart
        Dim TabDetailsSelected As TabDetailsObj = tabAllFiles.SelectedTab.Tag
        If ToNth = -1 Then
            ToNth = TotalMatches
        End If

        If StopNow Or TotalMatches = 0 Then Exit Sub    'If the program is set to stopNow, or matchList.count = 0, then exit sub, this program doesn't loop
        'NOTE: whenever changing this function, try changing the rtbCurrentText_TextChanged( instead, because that code is lighter than this function is.
        Dim i As Integer
        If Direction = JumpTo_nth Then
            TabDetails.nth = ToNth
        Else
            ' With a match already selected, stepping is relative to its index. With no selection,
            ' the caret position decides.
            If TabDetails.rtbCurrentText.SelectionLength > 0 Then
                TabDetails.nth += Direction
            Else
                If Direction = Backward Then  'If going back, then limit the results to only before (index < [first coordinate after matchloc]).  Because if a match is found in the same index as matchloc, something will be skipped.
                    ' If no match precedes the caret, i ends at 0. The wrap/clamp step below turns
                    ' that into the last match or sets NoMoreFound.
                    For i = TotalMatches To 1 Step -1
                        'Return a positionStart that's preceding Curpos in the same file, or a positionStart that is in a preceding file
                        If (TabDetailsSelected Is TabDetails AndAlso MatchList(i).Start < CaretPos + Direction) OrElse MatchList(i).TabIndex < tabAllFiles.SelectedIndex Then Exit For
                    Next
                Else
                    ' Stops at the first match that starts at or after the caret in this tab, or at
                    ' any match in a later tab. With the caret at 10, Start must be 11 or more. If
                    ' nothing qualifies, i ends at TotalMatches + 1, and the wrap/clamp step below
                    ' resolves it.
                    For i = 1 To TotalMatches
                        'Return a positionStart that's greater than Curpos in the same file, or a positionStart that is in a following file
                        If (TabDetailsSelected Is TabDetails AndAlso MatchList(i).Start >= CaretPos + Direction) OrElse MatchList(i).TabIndex > tabAllFiles.SelectedIndex Then Exit For
                    Next
                End If
                TabDetails.nth = i
            End If
        End If

        If chkFindWrap.Checked Then
            ' With 5 matches, nth 6 wraps to 1 and nth 0 wraps to 5. Without wrap, both are
            ' clamped to the nearest end and "no more found" is flagged for Show_nth.
            If TabDetails.nth > TotalMatches Then TabDetails.nth = 1
            If TabDetails.nth < 1 Then TabDetails.nth = TotalMatches
        Else
            If TabDetails.nth > TotalMatches Or TabDetails.nth < 1 Then NoMoreFound = True
            TabDetails.nth = Math.Max(1, Math.Min(TabDetails.nth, TotalMatches))
        End If

        ' After the wrap/clamp step, nth is always between 1 and TotalMatches, so the placeholder
        ' at index 0 is never selected here. The list is shared by all open files, so the tab
        ' switched to takes the position over.
        i = TabDetails.nth
        With MatchList(i)
            tabAllFiles.SelectedIndex = .TabIndex
            TabDetails.nth = i
            ' Start is 1-based but RichTextBox indexes from 0, so Start = 1 selects from the first
            ' character.
            TabDetails.rtbCurrentText.Select(.Start - 1, .Length)
        End With


        ' Lets the new selection repaint and a Stop click be processed.
        Application.DoEvents()
    End Sub
    Private Sub HighlightIndividual(ByVal x As Integer)
        Dim TabDetailsUsed As TabDetailsObj
        ' FilesOnThePC shows results in the search-results tab, not the current document.
        If cmbSearchIn.SelectedIndex = SearchIn.FilesOnThePC Then
            TabDetailsUsed = SearchResultsTabDetails
        Else
            TabDetailsUsed = TabDetails
        End If

        With MatchList(x)
            tabAllFiles.SelectedIndex = .TabIndex
            If .Highlight Then
                TabDetailsUsed.rtbCurrentText.Select(.Start - 1, .Length)
                ' Default colours are skipped, so existing formatting there is left unchanged.
                If .ForeColor <> Control.DefaultForeColor Then TabDetailsUsed.rtbCurrentText.SelectionColor = .ForeColor
                If .BackColor <> Control.DefaultBackColor Then TabDetailsUsed.rtbCurrentText.SelectionBackColor = .BackColor
                If .Font IsNot Nothing Then TabDetailsUsed.rtbCurrentText.SelectionFont = .Font
            End If

            ' Only the first match is scrolled into view, and only if it lies outside the visible
            ' area, with a 6-pixel margin at the bottom.
            If x = 1 Then
                Dim RtbMatch As Point = TabDetailsUsed.rtbCurrentText.GetPositionFromCharIndex(TabDetailsUsed.rtbCurrentText.SelectionStart)
                If RtbMatch.Y > TabDetailsUsed.rtbCurrentText.Height - 6 OrElse RtbMatch.Y < 0 Then
                    TabDetailsUsed.rtbCurrentText.ScrollToCaret()
                End If
            End If
        End With
    End Sub
    Private Sub HighlightResultsIfNecessary()
        If TabDetails.IsHighlighted = False AndAlso mnuHighlightResults.Checked Then
            Show_nth()
            Me.Refresh()
            btnStatus.Text = "Highlighting results"
            ' The flag is set before the loop, so a run stopped with btnStop still counts as done
            ' for this tab.
            TabDetails.IsHighlighted = True
            progressBar.Maximum = TotalMatches
            progressBar.Style = ProgressBarStyle.Blocks

            'this is good because I disabled and enabled mnuHighlightResults_Click() which redoes the search, so instead of waiting for that to finish to start this function, I jst call it again if the 1st search highlighted the results.  As long as results aren't highlighted then I just sort of go right into it.

            Dim maxHighlightResults As Integer = TabDetails.Settings.MaxHighlight
            ' MaxHighlight = -1 means no limit.
            If maxHighlightResults = -1 Then maxHighlightResults = TotalMatches
            For i As Integer = 1 To Math.Min(TotalMatches, maxHighlightResults)
                HighlightIndividual(i)
                progressBar.Value = i
                ' Yielding every 100 matches lets the progress bar repaint and btnStop be clicked.
                If i Mod 100 = 0 Then Application.DoEvents()
                If StopNow Then Exit For
            Next

            ' Highlighting moves the selection match by match, so the selection saved beforehand
            ' is put back.
            TabDetails.rtbCurrentText.SelectionStart = SelectionStart_Backup
            TabDetails.rtbCurrentText.SelectionLength = SelectionLength_Backup

            GeneralSettings.Log.Add("Highlight results - Elapsed: " & Format(MyStopWatch.ElapsedMilliseconds / 1000, "0.##s"))
        End If

    End Sub

    Private Function CheckForStopFunc(ByVal FindContext As Integer, ByVal t As Integer) As Integer
        If FindContext = 1 Then
            ' Matches are cached and highlighted as they are found only during the first 500 ms of
            ' a CurrentFile search. After that, the work is left to HighlightResultsIfNecessary.
            If MyStopWatch.ElapsedMilliseconds < 500 Then
                If mnuHighlightResults.Checked Then
                    If cmbSearchIn.SelectedIndex = SearchIn.CurrentFile Then
                        SaveMatchCache(t)
                        If MatchList.Count > 1 Then
                            HighlightIndividual(MatchList.Count - 1)
                        End If
                    End If
                End If
            End If
        End If
        Static i As Integer
        ' The counter is Static, so it persists across calls. DoEvents runs once every 10000
        ' calls, which keeps the UI and the Stop button responsive without slowing the search
        ' much. Mod keeps the counter from overflowing.
        i = (i + 1) Mod 10000
        If i = 0 Then Application.DoEvents()
        ' Returning 1 tells the caller to stop the search; 0 lets it continue.
        If StopNow Then Return 1
        Return 0
    End Function

    Private Sub btnStop_Click(sender As Object, e As System.EventArgs) Handles btnStop.Click
        StopNow = True
    End Sub

    Friend Sub Show_nth()
        txtFind_nth.ForeColor = DefaultForeColor
        txtFind_nth.Font = New Font(txtFind_nth.Font, FontStyle.Regular)
        txtFind_nth.Text = CStr(TabDetails.nth)
        lblTotalFound.Text = " of " & CStr(TotalMatches)

        Dim NotFoundError As Boolean
        If TotalMatches = 0 Or NoMoreFound Then
            ' In file search, the number of files found is shown in place of match counts.
            If cmbSearchIn.SelectedIndex = SearchIn.FilesOnThePC And NodeFilesFound.Nodes.Count > 0 Then
                txtFind_nth.Text = CStr(NodeFilesFound.Nodes.Count)
                lblTotalFound.Text = " of " & txtFind_nth.Text
            Else
                ' NoMoreFound is cleared once shown, so the flag affects a single display.
                NoMoreFound = False
                If TotalMatches = 0 Then
                    NotFoundError = True
                End If
            End If
        End If

        ' nth = -1 outside a search leaves the box blank rather than showing -1.
        If TabDetails.nth = -1 AndAlso Not IsPerformingSearch Then
            txtFind_nth.Text = ""
        Else
            If NotFoundError Then
                txtFind_nth.ForeColor = Color.Red
                txtFind_nth.Font = New Font(txtFind_nth.Font, FontStyle.Bold)
                txtFind_nth.Text = "Not found!"
                TabDetails.rtbCurrentText.SelectionLength = 0
            End If
        End If
    End Sub

    Private Sub cmbSelectedObject_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSelectedObject.SelectionChangeCommitted
        If cmbSelectedObject.Text = "General Search Criteria" Then
            SearchCriteria_Enter(TabDetails.SearchData(0).radioSelected, New EventArgs)
        End If
        If cmbSelectedObject.Text.StartsWith("Search Criteria #") Then
            ' Val reads digits up to the first non-digit, so "Search Criteria #2 for: ..." gives
            ' SearchData index 2.
            SearchCriteria_Enter(TabDetails.SearchData(CInt(Val(Mid(cmbSelectedObject.Text, InStr(cmbSelectedObject.Text, "#") + 1)))).radioSelected, New EventArgs)
        End If
    End Sub
    Private Sub btnSettings_Click(sender As Object, e As System.EventArgs) Handles btnSettings.Click
        Property_Grid.SelectedObject = GeneralSettings
    End Sub
    Private Sub SelectPropertyGridItem(ByVal GridLabel As String)
        ' Climbs to the top-level category that holds the current item.
        While Property_Grid.SelectedGridItem.Parent.GridItemType <> GridItemType.Root
            Property_Grid.SelectedGridItem = Property_Grid.SelectedGridItem.Parent
        End While

        ' Only top-level items and the children of expanded ones are searched. If labels repeat,
        ' the last match wins.
        For Each ParentGI As GridItem In Property_Grid.SelectedGridItem.Parent.GridItems
            If ParentGI.Label = GridLabel Then
                Property_Grid.SelectedGridItem = ParentGI
            End If
            If ParentGI.Expanded Then
                For Each GI As Windows.Forms.GridItem In ParentGI.GridItems
                    If GI.Label = GridLabel Then
                        Property_Grid.SelectedGridItem = GI
                    End If
                Next
            End If
        Next
    End Sub
    Private Sub SetPropertyGridForSearch()
        Static FirstRun As Boolean = True

        cmbSelectedObject.Items.Clear()
        cmbSelectedObject.Items.Add("General Search Criteria")
        For i As Integer = 1 To TabDetails.SearchData.Count - 1
            ' Item i must match SearchData(i), because SelectedSearchIndex is used as the combo
            ' index below.
            cmbSelectedObject.Items.Add("Search Criteria #" & CStr(i) & " for: " & cmbSearchIn.Text)
        Next
        Dim CurGI As GridItem = Property_Grid.SelectedGridItem

        cmbSelectedObject.SelectedIndex = TabDetails.SelectedSearchIndex
        Property_Grid.SelectedObject = TabDetails.SearchData(TabDetails.SelectedSearchIndex)


        SelectPropertyGridItem("E. Other criteria")
        ' The Static flag collapses this category only on the first call; later calls keep
        ' whatever the user chose.
        If FirstRun Then Property_Grid.SelectedGridItem.Expanded = False

        SelectPropertyGridItem("C. Files")
        Property_Grid.SelectedGridItem.Expanded = (cmbSearchIn.SelectedIndex = SearchIn.FilesOnThePC)

        SelectPropertyGridItem("D. Filter")
        Property_Grid.SelectedGridItem.Expanded = (FindMode = FindModeEnum.Filter)

        ' Setting Expanded above changes the selected item, so the item selected on entry is found
        ' again by its label.
        If CurGI IsNot Nothing Then SelectPropertyGridItem(CurGI.Label)

        FirstRun = False
    End Sub

    Public Function DefinitionList(Optional ByVal Index As Integer = -1) As String
        Dim Str As String = ""
        gridDefinitions.EndEdit()
        ' The last grid row is left out. UpdateDefinitionGrid always leaves that row empty.
        For r As Integer = 0 To gridDefinitions.RowCount - 2
            If Index = -1 OrElse Index = r Then
                ' Unchecked rows are written with a leading "##", which UpdateDefinitionGrid reads
                ' back as unchecked.
                If CBool(gridDefinitions(grdDef.Enabled, r).Value) = False Then    'CheckBoxCell
                    Str &= "##"
                End If
                Str &= CStr(gridDefinitions(grdDef.Define, r).Value)  'Define's value ie Token1, setfind, settokens, etc.
                If CStr(gridDefinitions(grdDef.Value1, r).Value) <> "" Then Str = Str & ": " & CStr(gridDefinitions(grdDef.Value1, r).Value) 'Value1 of gridDefinitions
                If CStr(gridDefinitions(grdDef.Define, r).Value) <> "" AndAlso CStr(gridDefinitions(grdDef.Define, r).Value).StartsWith("Token") Then Str &= " ~~ "
                If CStr(gridDefinitions(grdDef.Value2, r).Value) <> "" AndAlso Not Str.EndsWith(" ~~ ") Then Str &= " = "
                Str &= CStr(gridDefinitions(grdDef.Value2, r).Value)  'Value2 of gridDefinitions
                If CStr(gridDefinitions(grdDef.Properties, r).Value) <> "" Then Str = Str & " ~~ Properties: uc" & CStr(gridDefinitions(grdDef.Properties, r).Value)    'PropertyCell
                If CStr(gridDefinitions(grdDef.Comment, r).Value) <> "" Then Str = Str & " ~~ # " & CStr(gridDefinitions(grdDef.Comment, r).Value)    'Comment
                Str &= vbNewLine
            End If
        Next
        ' A Token row with an empty Value2 yields " ~~ " followed by " ~~ Properties", which is
        ' collapsed to a single space between the markers.
        Str = Str.Replace("~~  ~~", "~~ ~~")

        ' Only spaces, CR and LF are removed, and only from the ends, so inner line breaks between
        ' rows stay.
        Return Str.Trim((" " & vbCrLf).ToCharArray)
    End Function

    Public Sub UpdateDefinitionGrid(ByVal Definitions As String, Optional ByVal SkipDefaultDefs As Boolean = False)
        ' Setting RowCount to 1 clears every row before the defaults and the new lines are added.
        gridDefinitions.RowCount = 1
        If Not SkipDefaultDefs Then SetDefaultDefnitions() 'This is in frmSearchDefnitions, the problem is that passing in CheckState value from DataGridView is complicated, but rather than entering + reading these in from the datagridview, you can use the frmSearch Defintions then re-read them with False as the SkipDefaultDefs flag.  That's how its done in uCalcNET (in frmFormula.vb).

        ' An empty string leaves only the default definitions in the grid.
        If Definitions = "" Then Exit Sub   'Do not include these default values

        Dim strToSearch As String = Definitions.Trim((" " & vbLf).ToCharArray)
        'The default values are now in effect... Now starting from line 1, read and fill the definition... Though if this is called on "load" then this function is also called on "leaving the search button for StringDefinitions" by SearchCriteria_Leave(), which will cut off at linefeed.
        Dim StringDef As String, Text As String
        For Each Text In strToSearch.Split(New String() {vbLf}, StringSplitOptions.None)
            Dim r As Integer = gridDefinitions.RowCount - 1 'Once you increment it at the end of reading a single line, then the RowCount will be 1 higher (ahead)
            gridDefinitions.RowCount += 1

            ' Lines starting with "##" leave the checkbox at its default, which DefinitionList
            ' writes back as "##".
            If Not Text.StartsWith("##") Then
                gridDefinitions(grdDef.Enabled, r).Value = True 'If member &empty int, then by default it is checked.  CheckBoxCell
            End If

            'Next issue is that by calling the 2nd field with the "~~ " this supposedly means it only has 1 field, but I'm checking Val(Text) + allowing text
            While Text <> ""
                StringDef = Extract(Text, "~~").Trim
                Text = Remain(Text, "~~").Trim
                If StringDef.StartsWith("##") Then StringDef = Mid(StringDef, 3)


                'Order of the definitions is
                '~~ Token1: tokendef = Ucalcdef  ~~ Properties: uc1hd  ~~ # comments
                If StringDef.StartsWith("Properties: ") Then    'Properties
                    gridDefinitions(grdDef.Properties, r).Value = Remain(StringDef, "uc") 'get the rest of text after "uc"
                ElseIf StringDef.StartsWith("# ") Then 'Comments
                    gridDefinitions(grdDef.Comment, r).Value = Remain(StringDef, "# ").Trim
                    ' A comment ends the row, so any segments after it are not read.
                    Text = "" 'End of row
                ElseIf StringDef.StartsWith("Token") Then   'Tokens  ~~ Token1: token_def = Ucalcdef
                    gridDefinitions(grdDef.Define, r).Value = Extract(StringDef, ":").Trim
                    gridDefinitions(grdDef.Value1, r).Value = Remain(StringDef, ":").Trim

                    StringDef = Extract(Text, "~~").Trim
                    If StringDef.Length Then
                        ' After a Token segment, the next segment becomes Value2 only if it does
                        ' not start with "# " and its second character, if any, is not a letter.
                        ' "Properties: ..." has the letter "r" second, so it is left for the next
                        ' pass of the loop.
                        If Not (StringDef.StartsWith("# ") OrElse Mid(StringDef, 2, 1).ToLower <> Mid(StringDef, 2, 1).ToUpper) Then
                            Text = Remain(Text, "~~").Trim
                            gridDefinitions(grdDef.Value2, r).Value = StringDef
                        End If
                    End If
                Else    'Definitions/formulas
                    ' "Define: Value1 = Value2" is split into three cells. Without a colon, the
                    ' whole segment goes to Value2.
                    If InStr(StringDef, ":") > 0 Then
                        gridDefinitions(grdDef.Define, r).Value = Extract(StringDef, ":").Trim
                        gridDefinitions(grdDef.Value1, r).Value = Extract(Remain(StringDef, ":"), " = ").Trim
                        gridDefinitions(grdDef.Value2, r).Value = Remain(StringDef, " = ").Trim
                    Else
                        gridDefinitions(grdDef.Value2, r).Value = StringDef
                    End If
                End If
            End While
        Next
    End Sub
End Class
