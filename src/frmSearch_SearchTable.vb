' Builds and maintains the grid of search criteria on the search form and reacts to edits made
' through it and through the property grid. TabDetails.SearchData is the shared model: entry 0
' holds the general criteria and each later entry holds one criterion. UpdateSearchTable rebuilds
' the whole table from that list by calling AddSearchCriteria for every entry, so a table row
' number doubles as a SearchData index. The handlers for moving, deleting, toggling and coloring
' criteria change SearchData first and then rebuild or refresh the table, and several of them set
' MustPerformFullSearch. The remaining handlers toggle editor display options from the status and
' tool strips.
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Set up search table with two entire rows for every search criteria"

    ''' <summary>
    ''' Rebuilds the table from scratch. The first loop refreshes each criterion's controls and
    ''' fills Me.TableControls, and row 0 (the general radio, checkbox and header labels) is then
    ''' placed ahead of those rows. Index, when above 0, names the criterion to focus afterwards;
    ''' the default -1 and 0 leave focus alone.
    ''' </summary>
    Private Sub UpdateSearchTable(Optional ByVal Index As Integer = -1)

        ' The loop must start at 0, because AddSearchCriteria(0) clears Me.TableControls before
        ' the criteria rows are appended. It also leaves SelectedSearchIndex at the last index.
        For i = 0 To TabDetails.SearchData.Count - 1
            AddSearchCriteria(i)
        Next

        ' This local list shadows the form field of the same name, so Me.TableControls is needed
        ' below to reach the rows built by AddSearchCriteria.
        Dim TableControls As New List(Of Control)
        With TabDetails.SearchData(0)
            TableControls.AddRange(New Control() {.radioSelected, .chkEnabled})
        End With
        TableControls.AddRange(TableLabels)
        TableControls.AddRange(Me.TableControls.ToArray)

        tableSearch.SuspendLayout()
        tableSearch.Controls.Clear()
        ' Controls are added in row order. radio_MouseUp and SearchCriteria_Enter read a control's
        ' table row back as a SearchData index, so this order must keep table rows and list
        ' positions in step.
        tableSearch.Controls.AddRange(TableControls.ToArray)
        tableSearch.ResumeLayout()

        ' After the rebuild, the change handler runs once per criterion as if its replace box had
        ' changed, so whatever SearchCriteria_Changed derives from the criteria is recomputed for
        ' every row.
        For i = 0 To TabDetails.SearchData.Count - 1
            SearchCriteria_Changed(TabDetails.SearchData(i).rtbReplace, New EventArgs)
        Next

        If CurrentCriteriaFile.Length > 0 Then
            lblCriteriaFile.Text = CurrentCriteriaFile & " - " &
                TabDetails.SearchData(0).Comment
        End If

        ' Index is clamped to the last entry. For example, with entries 0 to 3 and index 3
        ' selected, deleting the last entry leaves three entries and focus goes to entry 2.
        If Index > 0 Then TabDetails.SearchData(Math.Min(Index, TabDetails.SearchData.Count - 1)).rtbFind.Focus()

    End Sub

    ''' <summary>
    ''' Refreshes the controls owned by SearchData(Index): tooltips, the include/exclude icon, the
    ''' color sample and the indent. For Index above 0 it appends that entry's eight row controls to
    ''' Me.TableControls; entry 0 only resets that list. It also sets SelectedSearchIndex to Index,
    ''' so callers that need the previous selection must read it first.
    ''' </summary>
    Private Sub AddSearchCriteria(ByVal Index As Integer)
        TabDetails.SelectedSearchIndex = Index
        With TabDetails.SearchData(Index)
            ' The replace box takes part in tab order only when the form is not in plain find
            ' mode.
            .rtbReplace.TabStop = FindMode <> FindModeEnum.Find
            .txtMatchesFound.Text = .Matches
            .lblIncludeExclude.ImageList = imageIconList
            If TabDetails.SearchData(Index).Exclude = True Then
                .lblIncludeExclude.ImageKey = "Exclude"
            Else
                .lblIncludeExclude.ImageKey = "Include"
            End If
            ToolTip1.SetToolTip(.lblIncludeExclude, "Includes or excludes a criteria." & vbLf &
                                      "Causes the entire search to fail when a match for this criteria is found in the file." & vbLf &
                                      "Similar to Boolean NOT")

            ' The color sample takes the criterion's colors and font only when highlighting is on;
            ' otherwise it keeps what it already shows.
            If .Highlight Then
                .lblColor.ForeColor = .ForeColor
                .lblColor.BackColor = .BackColor
                If .Font IsNot Nothing Then .lblColor.Font = .Font
            End If

            cmbSelectedObject.Items.Add("Search Criteria #" & Index & " for: " & cmbSearchIn.Text)

            ToolTip1.SetToolTip(TabDetails.SearchData(0).radioSelected,
                                "General search criteria")
            ToolTip1.SetToolTip(.radioSelected,
                                "Search criteria #" & Index & vbLf & "Click to select, or hold the mouse down to drag to different position.")
            ToolTip1.SetToolTip(.chkEnabled, "Remove checkmark to ignore this criteria.")
            ToolTip1.SetToolTip(.lblClose, "Removes this individual search criteria.")
            ToolTip1.SetToolTip(.lblColor, "Criteria color highlighting" & vbLf &
                                "Left click to change foreground." & vbLf &
                                "Right click to change background.")
            ToolTip1.SetToolTip(.txtMatchesFound, "Displays the number of matches found for this criteria." & vbLf &
                                "Values featured in parenthesis are matches skipped.")
            Dim txt = .Comment
            If .ParentChild > 0 Then txt &= vbLf & vbLf &
                "This indented criteria will be searched only in the context of the parent criteria above it."
            ToolTip1.SetToolTip(.rtbFind, txt)

            ' The controls stored in SearchData survive every rebuild, so handlers are attached
            ' only the first time. Without this flag, each rebuild would add another subscription
            ' and every event would run its handler repeatedly.
            If Not .HandlersAlreadyHandled Then
                .HandlersAlreadyHandled = True
                AddHandler .radioSelected.Enter, AddressOf SearchCriteria_Enter
                AddHandler .chkEnabled.Enter, AddressOf SearchCriteria_Enter
                AddHandler .rtbFind.Enter, AddressOf SearchCriteria_Enter
                AddHandler .rtbReplace.Enter, AddressOf SearchCriteria_Enter

                AddHandler .radioSelected.MouseDown, AddressOf radio_MouseDown
                AddHandler .radioSelected.MouseUp, AddressOf radio_MouseUp
                AddHandler .radioSelected.KeyDown, AddressOf radio_KeyDown
                AddHandler .lblClose.MouseMove, AddressOf lblTabHoverX_MouseMove
                AddHandler .lblClose.MouseLeave, AddressOf lblTabHoverX_MouseLeave
                AddHandler .lblColor.MouseClick, AddressOf lblColor_MouseClick

                AddHandler .lblClose.Click, AddressOf lblCloseCriteria_Click
                AddHandler .lblIncludeExclude.Click, AddressOf lblIncludeExclude_Click
                AddHandler .lblPass.Click, AddressOf PassLabel_Click
                AddHandler .chkEnabled.CheckedChanged, AddressOf SearchCriteria_Changed
                AddHandler .rtbFind.TextChanged, AddressOf SearchCriteria_Changed
                AddHandler .rtbReplace.TextChanged, AddressOf SearchCriteria_Changed
            End If

            ' Row 0 is laid out by UpdateSearchTable itself, so here it only empties the list that
            ' the other rows are collected into.
            If Index = 0 Then
                TableControls.Clear()
            Else
                .lblPass.Text = "Pass: " & .Pass & "          " & txt
                ' A pass row with no find text shows its pass label in place of the find box. Four
                ' blank auto-sized labels fill the replace, color, matches and include/exclude
                ' cells, so both layouts add eight controls and the columns stay aligned.
                If .rtbFind.Text = "" AndAlso .Pass > 0 Then
                    TableControls.AddRange(New Control() {.radioSelected, .chkEnabled, .lblPass,
                                            New Label() With {.AutoSize = True},
                                            New Label() With {.AutoSize = True},
                                            New Label() With {.AutoSize = True},
                                            New Label() With {.AutoSize = True}, .lblClose})
                Else
                    TableControls.AddRange(New Control() {.radioSelected, .chkEnabled, .rtbFind, .rtbReplace,
                                            .lblColor, .txtMatchesFound, .lblIncludeExclude, .lblClose})
                End If

                ' Any disabled criterion clears the general enabled checkbox; nothing here checks
                ' it again.
                If Not .chkEnabled.Checked Then TabDetails.SearchData(0).chkEnabled.Checked = False

                ' Child criteria are indented 35 pixels per level on top of the normal 3, so
                ' ParentChild 2 gives a left margin of 73.
                .rtbFind.Margin = New Padding(.ParentChild * 35 + 3, 3, 3, 3)
                DisableReplaceOnSkipOver(.rtbReplace, .SkipOver)
            End If
        End With
    End Sub

    Private Sub radio_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Moves the criterion at RowA to RowB. Row 0 can neither move nor be displaced, and equal rows
    ''' do nothing. Removing and then inserting leaves the item at RowB in the final list either
    ''' way: moving 1 to 3 in [G,A,B,C] first removes A to give [G,B,C], then inserting at 3 gives
    ''' [G,B,C,A].
    ''' </summary>
    Private Sub MoveCriteria(ByVal RowA As Integer, ByVal RowB As Integer)

        If RowA = RowB OrElse RowA <= 0 OrElse RowB <= 0 Then Exit Sub

        Dim Moved = TabDetails.SearchData(RowA)
        TabDetails.SearchData.RemoveAt(RowA)
        TabDetails.SearchData.Insert(RowB, Moved)
        tableSearch.SuspendLayout()
        UpdateSearchTable(RowB)
        tableSearch.ResumeLayout()

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Finds the table row under the release point by converting the mouse position from the radio
    ''' button's coordinates to screen coordinates and then to the table's client coordinates. The
    ''' criterion selected at mouse-down moves to that row, and dropping on row 0 is ignored by
    ''' MoveCriteria.
    ''' </summary>
    Private Sub radio_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim SelectedRow = TabDetails.SelectedSearchIndex
        Dim newIndex = tableSearch.GetPositionFromControl(tableSearch.GetChildAtPoint(tableSearch.PointToClient(CType(sender, RadioButton).PointToScreen(e.Location)))).Row
        MoveCriteria(SelectedRow, newIndex)
    End Sub

    Private Sub radio_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' SelectedRow is read before MoveCriteria runs, because rebuilding the table through
        ' AddSearchCriteria overwrites SelectedSearchIndex.
        Dim SelectedRow = TabDetails.SelectedSearchIndex
        If e.KeyCode = Keys.Insert Then

            ' Insert moves the last criterion into the selected position, pushing the selected row
            ' and those after it down by one. Focus then goes to SelectedRow, which now holds the
            ' moved row.
            MoveCriteria(TabDetails.SearchData.Count - 1, TabDetails.SelectedSearchIndex)
            TabDetails.SelectedSearchIndex = TabDetails.SearchData.Count - 1
            ProportionallyResizeCriteria()
            TabDetails.SearchData(SelectedRow).rtbFind.Focus()

        ElseIf e.KeyCode = Keys.Delete Then
            ' Delete goes through the close handler so removal and rebuilding happen in one place.
            ' The general row's close label is the header's x, which removes all criteria.
            lblCloseCriteria_Click(If(SelectedRow = 0, lblCloseCriteria, TabDetails.SearchData(SelectedRow).lblClose), New EventArgs)

        End If
    End Sub

    ''' <summary>
    ''' Makes the criterion whose control got focus the selected one, using the control's table row
    ''' as its SearchData index, and shows it in the property grid. It returns early when that row
    ''' is already selected and the grid already shows a criterion, so moving between controls of
    ''' one row does not reload the grid.
    ''' </summary>
    Private Sub SearchCriteria_Enter(ByVal sender As Object, ByVal e As EventArgs)

        If TabDetails.SelectedSearchIndex = tableSearch.GetPositionFromControl(DirectCast(sender, Control)).Row _
            AndAlso cmbSelectedObject.Text.StartsWith("Search Criteria #") Then Exit Sub

        ' Only find and replace boxes are remembered, so focus can return to a text box after a
        ' property grid edit.
        If CStr(DirectCast(sender, Control).Tag) = "rtbFind" OrElse CStr(DirectCast(sender, Control).Tag) = "rtbReplace" Then
            LastControlWithFocus = DirectCast(sender, Control)
        End If

        TabDetails.SelectedSearchIndex = tableSearch.GetPositionFromControl(DirectCast(sender, Control)).Row
        SetPropertyGridForSearch()

        ' Entering a criterion's radio button sends focus on to its find box, which raises Enter
        ' again for that box. The general row has no find box in the table, so its radio button is
        ' checked directly.
        If CStr(DirectCast(sender, Control).Tag) = "Radio" Then
            If TabDetails.SelectedSearchIndex > 0 Then TabDetails.SearchData(TabDetails.SelectedSearchIndex).rtbFind.Focus()

            If TabDetails.SelectedSearchIndex = 0 Then
                TabDetails.SearchData(0).radioSelected.Checked = True
            End If
        ElseIf CStr(DirectCast(sender, Control).Tag) = "Pass" Then

        Else
            ' For all other controls, each radio button is set so that only the selected row's is
            ' checked.
            For i = 0 To TabDetails.SearchData.Count - 1
                TabDetails.SearchData(i).radioSelected.Checked = (i = TabDetails.SelectedSearchIndex)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Selects the row, then opens the Pass property in the grid, expanding its category before
    ''' Pass itself is selected.
    ''' </summary>
    Private Sub PassLabel_Click(ByVal sender As Object, ByVal e As EventArgs)
        SearchCriteria_Enter(sender, e)

        SelectPropertyGridItem("E. Other criteria")
        Property_Grid.SelectedGridItem.Expanded = True
        SelectPropertyGridItem("Pass")

        Property_Grid.Focus()
    End Sub

    ''' <summary>
    ''' Toggles exclusion for the clicked row. Max is set along with it, to 0 for exclude and -1 for
    ''' include, because Property_Grid_PropertyValueChanged later derives Exclude from Max = 0 and
    ''' would otherwise undo the toggle.
    ''' </summary>
    Private Sub lblIncludeExclude_Click(ByVal sender As Object, ByVal e As EventArgs)
        SearchCriteria_Enter(sender, e)
        TabDetails.MustPerformFullSearch = True
        With TabDetails.SearchData(TabDetails.SelectedSearchIndex)
            .Exclude = Not .Exclude
            If .Exclude Then
                .Max = 0
            Else
                .Max = -1
            End If

            If .Exclude = True Then
                .lblIncludeExclude.ImageKey = "Exclude"
            Else
                .lblIncludeExclude.ImageKey = "Include"
            End If

            SelectPropertyGridItem("Exclude")

        End With
    End Sub

    ''' <summary>
    ''' Removes one criterion, or resets to the general entry plus one empty criterion. The reset
    ''' happens when the header close label is the sender or when only one criterion remains (Count
    ''' 2), so removing the last criterion leaves an empty one rather than none.
    ''' </summary>
    Private Sub lblCloseCriteria_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblCloseCriteria.Click

        If sender Is lblCloseCriteria OrElse TabDetails.SearchData.Count = 2 Then
            ' Trims table controls from the end until ColumnCount - 2 remain; UpdateSearchTable
            ' below clears and refills the table anyway.
            While tableSearch.Controls.Count > tableSearch.ColumnCount - 2
                tableSearch.Controls.RemoveAt(tableSearch.Controls.Count - 1)
            End While
            TabDetails.SearchData.Clear()
            TabDetails.SearchData.AddRange({New SearchDataDetails, New SearchDataDetails})
            TabDetails.SelectedSearchIndex = 1
        Else
            ' Enter sets SelectedSearchIndex to the sender's table row, which is the entry removed
            ' next.
            SearchCriteria_Enter(sender, e)
            TabDetails.SearchData.RemoveAt(TabDetails.SelectedSearchIndex)
        End If

        UpdateSearchTable(TabDetails.SelectedSearchIndex)

        TabDetails.MustPerformFullSearch = True
    End Sub

    ''' <summary>
    ''' Opens a color dialog seeded with the row's background color, whichever button was used. The
    ''' choice is applied only when highlighting is on: a right click sets the background, any other
    ''' button sets the foreground, and the matching property is then selected in the grid.
    ''' </summary>
    Private Sub lblColor_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SearchCriteria_Enter(sender, e)

        With TabDetails.SearchData(TabDetails.SelectedSearchIndex)
            Dim colorDialog As New ColorDialog With {.Color = TabDetails.SearchData(TabDetails.SelectedSearchIndex).BackColor}
            If colorDialog.ShowDialog = Windows.Forms.DialogResult.OK AndAlso .Highlight Then
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    .lblColor.BackColor = colorDialog.Color
                    .BackColor = colorDialog.Color
                    SelectPropertyGridItem("Background")
                Else
                    .lblColor.ForeColor = colorDialog.Color
                    .ForeColor = colorDialog.Color
                    SelectPropertyGridItem("Foreground")
                End If

                Property_Grid.Focus()
                TabDetails.MustPerformFullSearch = True
            End If
        End With
    End Sub

#End Region

#Region "Handle property changed events"
    ''' <summary>
    ''' Returns how many characters shorter Text gets when every SubS is replaced by one character.
    ''' For example, "abcabc" with "bc" becomes four characters, giving 2, which is the occurrence
    ''' count times SubS.Length - 1.
    ''' </summary>
    Private Function StringTally(ByVal Text As String, ByVal SubS As String) As Integer
        Return Text.Length - Text.Replace(SubS, Chr(255)).Length
    End Function

    ''' <summary>
    ''' Disables the replace box for skip-over criteria. When HasChanged is passed, as it is from
    ''' the grid, the "[Skip over]" marker is added in front of the existing text or removed from
    ''' it; Mid from position 12 drops exactly its 11 characters, so "[Skip over]abc" becomes "abc".
    ''' On a rebuild, a skip-over row's text is replaced by the marker alone.
    ''' </summary>
    Private Sub DisableReplaceOnSkipOver(ByVal rtb As RichTextBox, ByVal SkipOver As Boolean, Optional ByVal HasChanged As Boolean = False)
        rtb.Enabled = Not SkipOver
        If HasChanged Then
            If SkipOver Then
                rtb.Text = "[Skip over]" & rtb.Text
            Else
                rtb.Text = Mid(rtb.Text, 12)
            End If
        ElseIf SkipOver Then
            rtb.Text = "[Skip over]"
        End If
    End Sub

    ''' <summary>
    ''' Applies a property grid edit. General settings are saved, or their setup file is deleted on
    ''' Reset, and are then reloaded before the sub exits early. For a criterion, the change is
    ''' handled by its label, shared settings are copied to every entry, and the icon and color
    ''' sample are refreshed.
    ''' </summary>
    Private Sub Property_Grid_PropertyValueChanged(ByVal s As System.Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles Property_Grid.PropertyValueChanged
        If Property_Grid.SelectedObject Is GeneralSettings Then
            If e.ChangedItem.Label = "Reset" Then
                System.IO.File.Delete(SetupFile)
            Else
                SaveSetup()
            End If
            RunSetup(SetupFile, 0)
            TabDetails.rtbCurrentText.WordWrap = GeneralSettings.WordWrap
            Exit Sub
        Else
            With TabDetails.SearchData(TabDetails.SelectedSearchIndex)
                ' Cases are matched on the grid's display label, so renaming a property's display
                ' name stops its case from running.
                Select Case e.ChangedItem.Label
                    Case "Skip over"
                        DisableReplaceOnSkipOver(.rtbReplace, e.ChangedItem.Value, True)
                    Case "Exclude"
                        If .Exclude Then
                            .Max = 0
                        Else
                            .Max = -1
                        End If

                    ' The Since presets set both dates relative to today; for example, OneWeek
                    ' spans from one week before today to today, and Always uses a fixed early
                    ' start date.
                    Case "Since"
                        Select Case .Since
                            Case SearchDataDetails.SinceEnum.Always
                                .DateStart = #1/1/1981#
                                .DateEnd = Date.Today
                            Case SearchDataDetails.SinceEnum.Today
                                .DateStart = Date.Today
                                .DateEnd = Date.Today
                            Case SearchDataDetails.SinceEnum.OneWeek
                                .DateStart = DateAdd(DateInterval.WeekOfYear, -1, Date.Today)
                                .DateEnd = Date.Today
                            Case SearchDataDetails.SinceEnum.OneMonth
                                .DateStart = DateAdd(DateInterval.Month, -1, Date.Today)
                                .DateEnd = Date.Today
                            Case SearchDataDetails.SinceEnum.OneQuarter
                                .DateStart = DateAdd(DateInterval.Quarter, -1, Date.Today)
                                .DateEnd = Date.Today
                            Case SearchDataDetails.SinceEnum.OneYear
                                .DateStart = DateAdd(DateInterval.Year, -1, Date.Today)
                                .DateEnd = Date.Today
                            Case SearchDataDetails.SinceEnum.Yesterday
                                .DateStart = DateAdd(DateInterval.DayOfYear, -1, Date.Today)
                                .DateEnd = Date.Today
                        End Select

                    ' Editing either date by hand marks the range as Other, so the preset no
                    ' longer claims to describe it.
                    Case "Start date", "End date"
                        .Since = SearchDataDetails.SinceEnum.Other
                    Case "Include files"
                        TabDetails.SearchData(0).IncludeFiles = e.ChangedItem.Value
                    Case "Case sensitive"
                        ' Turning case sensitivity on for the general entry forces it on for every
                        ' criterion. A criterion whose old value was True, and so was just set to
                        ' False, is switched back while the general setting is on.
                        If TabDetails.SelectedSearchIndex = 0 AndAlso CBool(e.ChangedItem.Value) Then
                            For i = 1 To TabDetails.SearchData.Count - 1
                                TabDetails.SearchData(i).CaseSensitive = True
                            Next
                        End If
                        If TabDetails.SelectedSearchIndex > 0 AndAlso TabDetails.SearchData(0).CaseSensitive AndAlso CBool(e.OldValue) Then
                            MsgBox("If case sensitivity for general criteria is set to True, then individual criteria cannot be set to False.")
                            .CaseSensitive = True
                        End If
                    Case "Pass"
                        ' A pass row with empty find text uses a different layout in
                        ' AddSearchCriteria, so the table is rebuilt.
                        If .rtbFind.Text = "" Then
                            ProportionallyResizeCriteria()
                            UpdateSearchTable()
                        End If
                End Select

                ' These settings are shared: whichever entry was edited, its values overwrite
                ' every entry's, its own included. Colors and font are copied only when the
                ' general entry was edited, and only to entries with empty find text.
                For i = 0 To TabDetails.SearchData.Count - 1
                    Dim data = TabDetails.SearchData(i)
                    data.ResetMatches = .ResetMatches
                    data.FilterSeparator = .FilterSeparator
                    data.FilterStartText = .FilterStartText
                    data.FilterEndText = .FilterEndText
                    data.FilterSort = .FilterSort
                    data.FilterUnique = .FilterUnique
                    data.DateStart = .DateStart
                    data.DateEnd = .DateEnd
                    data.Attributes = .Attributes
                    data.MaxFileSize = .MaxFileSize
                    data.MinFileSize = .MinFileSize
                    data.IncludeFiles = .IncludeFiles
                    data.ExcludeFiles = .ExcludeFiles
                    data.MaxHitsPerFile = .MaxHitsPerFile
                    data.SearchFileName = .SearchFileName
                    data.SearchFileContents = .SearchFileContents
                    If TabDetails.SelectedSearchIndex = 0 AndAlso data.rtbFind.Text.Length = 0 Then
                        data.ForeColor = .ForeColor
                        data.lblColor.ForeColor = .ForeColor
                        data.BackColor = .BackColor
                        data.lblColor.BackColor = .BackColor
                        data.Font = .Font
                        data.lblColor.Font = .Font
                    End If
                Next

                ' Exclude follows Max: Max 0 means exclude and any other value means include, so
                ' setting Max in the grid also flips the icon.
                .Exclude = .Max = 0

                If .Exclude = True Then
                    .lblIncludeExclude.ImageKey = "Exclude"
                Else
                    .lblIncludeExclude.ImageKey = "Include"
                End If

                ' Without highlighting, the sample shows the default colors and font; the stored
                ' values are kept.
                If .Highlight Then
                    .lblColor.ForeColor = .ForeColor
                    .lblColor.BackColor = .BackColor
                    .lblColor.Font = .Font
                Else
                    .lblColor.ForeColor = Control.DefaultForeColor
                    .lblColor.BackColor = Control.DefaultBackColor
                    .lblColor.Font = Control.DefaultFont
                End If

            End With
        End If
        ' Focus returns to the last find or replace box only for criterion rows.
        If LastControlWithFocus IsNot Nothing AndAlso TabDetails.SelectedSearchIndex <> 0 Then LastControlWithFocus.Focus()
        TabDetails.MustPerformFullSearch = True
        Property_Grid.Refresh()

    End Sub
#End Region

#Region "Remaining click events"
    Private Sub txtRowColClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRowColClose.Click
        toolstripRowColEdit.Visible = False
    End Sub

    Private Sub lblCharCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCharCode.Click
        ' Cycles the setting through three enum values by integer, 0 to 1 to 2 and back to 0, then
        ' runs the editor's selection-changed handler with no sender or arguments.
        GeneralSettings.CharCodeNumericDisplay = CType((CInt(GeneralSettings.CharCodeNumericDisplay) + 1) Mod 3, SettingsProperties.CharCodeNumericDisplayEnum)
        TabDetails.NewEditor.rtbUserText_SelectionChanged(Nothing, Nothing)
    End Sub

    Private Sub lblChar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCharLabel.Click, lblChar.Click
        MsgBox("(To do) Displays ascii table")
    End Sub

    Private Sub lblWordWrap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblWordWrap.Click
        TabDetails.rtbCurrentText.WordWrap = Not TabDetails.rtbCurrentText.WordWrap
        ' The line-number panel is collapsed whenever word wrap is on and shown when it is off.
        TabDetails.NewEditor.SplitLineNumberAndText.Panel1Collapsed = TabDetails.rtbCurrentText.WordWrap
        If TabDetails.rtbCurrentText.WordWrap Then
            lblWordWrap.Text = "   Wrap: On"
        Else
            lblWordWrap.Text = "   Wrap: Off"
        End If

    End Sub

    ''' <summary>
    ''' Replaces the object list with a single entry and shows the event log, as an array, in the
    ''' property grid.
    ''' </summary>
    Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click
        cmbSelectedObject.Items.Clear()
        cmbSelectedObject.Items.Add("Log of events")
        cmbSelectedObject.SelectedIndex = 0
        btnProperties.Checked = True
        Property_Grid.SelectedObject = GeneralSettings.Log.ToArray
    End Sub

    Private Sub toolstripNavigate_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles toolstripNavigate.MouseWheel
        ' Turning the wheel away from the user (positive Delta) searches backward, and toward the
        ' user searches forward. HideSelection is turned off so the match stays highlighted when
        ' focus moves to the nth box.
        If e.Delta > 0 Then
            Find(Backward, 0, 1, -1, uc_Find)
        Else
            Find(Forward, 0, 1, -1, uc_Find)
        End If
        If TabDetails.rtbCurrentText.HideSelection Then TabDetails.rtbCurrentText.HideSelection = False
        txtFind_nth.Focus()
    End Sub

    Private Sub lblLineNumbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLineNumbers.Click
        TabDetails.Settings.ShowLineNumbers = Not TabDetails.Settings.ShowLineNumbers
        TabDetails.NewEditor.SplitLineNumberAndText.Panel1Collapsed = Not TabDetails.Settings.ShowLineNumbers
        ' The label's border shows whether line numbers are on.
        If TabDetails.Settings.ShowLineNumbers Then
            lblLineNumbers.BorderSides = ToolStripStatusLabelBorderSides.All
        Else
            lblLineNumbers.BorderSides = ToolStripStatusLabelBorderSides.None
        End If

    End Sub

#End Region

End Class
