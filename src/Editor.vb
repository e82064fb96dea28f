''' <summary>
''' Editor hosts a rich text box next to a line-number box inside a split container, keeps the two
''' scrolled together, and reports caret details to frmSearch. The constructor builds the text box
''' before InitializeComponent, then places it in the splitter's second panel and attaches the
''' selection and text-change handlers. Each selection change rebuilds the line numbers when the
''' line count changes, realigns the number column, and fills the row, column, position and
''' character-code labels on frmSearch. Each text change marks the current tab as modified and flags
''' a full search, except while frmSearch is searching or doing a replace-all. A Ctrl+click in the
''' text box turns the current selection into one more counted, colored match.
''' </summary>
Public Class Editor

    Public Class MyTextBox : Inherits RichTextBox

        ''' <summary>
        ''' The ANSI alias is used only to relay messages whose wParam and lParam are raw IntPtr
        ''' values, so no string marshalling is involved.
        ''' </summary>
        Public Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

        Const WM_VSCROLL As Integer = &H115
        Const WM_MOUSEWHEEL As Integer = &H20A
        Const SB_LINEUP As Integer = 0
        Const SB_LINEDOWN As Integer = 1

        Private Ctrl_Down As Boolean
        Private Ctrl_Mouse_Down As Boolean

        ''' <summary>
        ''' Scroll and wheel messages are relayed to the line-number box before the text box handles
        ''' them, so both scroll by the same amount; this happens only once frmSearch.FormLoaded is
        ''' set.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

            If frmSearch.FormLoaded Then
                If m.Msg = WM_VSCROLL OrElse m.Msg = WM_MOUSEWHEEL Then
                    SendMessage(frmSearch.TabDetails.rtbLineNumbers.Handle, m.Msg, m.WParam, m.LParam)
                End If
            End If

            MyBase.WndProc(m)
        End Sub

        Private Sub MyTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

            ' Ctrl_Down stays true only while the last key pressed was Ctrl itself. For example,
            ' pressing C during Ctrl+C clears it.
            If e.KeyCode = Keys.ControlKey Then
                Ctrl_Down = True
            Else
                Ctrl_Down = False
            End If

        End Sub

        Private Sub MyTextBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

            ' Any key release clears the flag, so a Ctrl+click must happen while Ctrl is still
            ' held.
            Ctrl_Down = False

        End Sub

        Private Sub MyTextBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

            ' This records only that the click began with Ctrl held. The work is done on MouseUp,
            ' after the click or drag has set the selection.
            If Ctrl_Down Then Ctrl_Mouse_Down = True

        End Sub

        Private Sub MyTextBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

            If Ctrl_Mouse_Down Then
                Dim nth As Integer
                Dim SelStart As Integer
                Dim Sellength As Integer
                With frmSearch.TabDetails
                    ' nth is the next occurrence number. For example, OccurenceCount 2 gives 3,
                    ' which is written to every match counter below.
                    nth = .OccurenceCount + 1
                    ' Find moves the selection, so the user's selection is saved before it runs
                    ' and restored afterwards.
                    If .MustReloadDefinitions Then
                        SelStart = Me.SelectionStart
                        Sellength = Me.SelectionLength
                        frmSearch.Find(1, 0, 0, 0, uc_Find)
                        Me.SelectionStart = SelStart
                        Me.SelectionLength = Sellength
                    End If
                    .OccurenceCount = nth
                    .SearchData(0).Matches = nth
                    .SearchData(0).AllMatches = nth
                    frmSearch.TotalMatches = nth
                    .nth = nth
                    ' uCalc takes a 1-based start. A selection starting at index 9 is passed as
                    ' 10.
                    uCalcVBNET.uCalc(uCalcStatus.goto_match, "", Me.SelectionStart + 1, Me.SelectionLength, .SelectedSearchIndex, 0)
                    .MustPerformFullSearch = False
                    frmSearch.SaveMatchCache(.uCalcFileThread)
                    frmSearch.Show_nth()
                    ' The selection takes the selected search's colors, and that search's match
                    ' count goes up. The font is applied only when one is set.
                    With .SearchData(.SelectedSearchIndex)
                        .Matches += 1
                        Me.SelectionBackColor = .BackColor
                        Me.SelectionColor = .ForeColor
                        If .Font IsNot Nothing Then Me.SelectionFont = .Font
                    End With
                    ' Collapsing the selection to just after the match keeps the new coloring
                    ' visible and prevents typing from replacing the match.
                    Me.SelectionStart += Me.SelectionLength
                    Me.SelectionLength = 0
                    .MustPerformFullSearch = False
                End With

            End If

            ' This is reset on every mouse release, so each new match needs its own Ctrl+click.
            Ctrl_Mouse_Down = False

        End Sub

    End Class

    Public rtbUserText As MyTextBox

    Sub New()
        ' The box is created before InitializeComponent. WordWrap is off, which is the only case
        ' in which SelectionChanged realigns the number column.
        Me.rtbUserText = New MyTextBox With {.BorderStyle = BorderStyle.None, _
                                             .DetectUrls = False, _
                                             .EnableAutoDragDrop = True, _
                                             .WordWrap = False, _
                                             .Dock = DockStyle.Fill}
        InitializeComponent()
        ' Sharing the number column's font keeps line heights equal, so the numbers stay level
        ' with the text.
        Me.rtbUserText.Font = Me.rtbLineNumbers.Font
        Me.rtbUserText.Parent = Me.SplitLineNumberAndText.Panel2
        AddHandler Me.rtbUserText.TextChanged, AddressOf rtbUserText_TextChanged
        AddHandler Me.rtbUserText.SelectionChanged, AddressOf rtbUserText_SelectionChanged
    End Sub

    Sub rtbUserText_SelectionChanged(sender As Object, e As EventArgs)

        Static SelectionChangingDueToFindNext As Boolean
        Dim Screen_View_Details_Available As Boolean

        If Not frmSearch.IsPerformingSearch Then

            If SelectionChangingDueToFindNext Then Exit Sub

            ' When DisplaySearchLineOrNot returns false, the number column is not updated and the
            ' row is shown as "?".
            Screen_View_Details_Available = frmSearch.DisplaySearchLineOrNot(rtbUserText.Text)
            Dim nLines As Integer = rtbUserText.Lines.Count

            If Screen_View_Details_Available Then 'Line numbers
                ' The numbers are rebuilt only when the line counts differ. No newline follows the
                ' last number, so the column holds exactly nLines lines and the next comparison
                ' matches.
                If nLines <> rtbLineNumbers.Lines.Count Then
                    Dim LineNumbers As New System.Text.StringBuilder
                    Dim g As Graphics = Graphics.FromHwnd(rtbLineNumbers.Handle)
                    For i As Integer = 1 To nLines
                        If i = nLines Then
                            LineNumbers.Append(CStr(i))
                        Else
                            LineNumbers.AppendLine(CStr(i))
                        End If
                    Next
                    rtbLineNumbers.Text = LineNumbers.ToString

                    ' Measuring nLines gives the widest number. For example, "1000" is wider than
                    ' "999", so the column widens when the count reaches four digits. The
                    ' scrollbar width is added on top.
                    Panel1.Width = CInt(g.MeasureString(nLines, rtbLineNumbers.Font).Width) + SystemInformation.VerticalScrollBarWidth
                    SplitLineNumberAndText.SplitterDistance = CInt(g.MeasureString(nLines, rtbLineNumbers.Font).Width)
                    g.Dispose()

                End If

                If Not rtbUserText.WordWrap Then
                    ' The top visible line of each box is found from the character at point (0,0).
                    ' When they differ, the number column's caret is placed at that line's first
                    ' character and scrolled into view.
                    If rtbUserText.GetLineFromCharIndex(rtbUserText.GetCharIndexFromPosition(New Point(0, 0))) <> rtbLineNumbers.GetLineFromCharIndex(rtbLineNumbers.GetCharIndexFromPosition(New Point(0, 0))) Then
                        rtbLineNumbers.SelectionStart = rtbLineNumbers.GetFirstCharIndexFromLine(rtbUserText.GetLineFromCharIndex(rtbUserText.GetCharIndexFromPosition(New Point(0, 0))))
                        rtbLineNumbers.ScrollToCaret()
                    End If
                End If
            End If

            With frmSearch.TabDetails

                Try
                    ' When the caret is at the end of the text, no character sits under it, and
                    ' the character and selection labels keep their previous values.
                    If rtbUserText.SelectionStart < rtbUserText.TextLength Then 'Char code
                        Dim c As String = rtbUserText.Text(rtbUserText.SelectionStart)
                        ' A line feed (code 10) is shown as "{#10}" because it has no visible
                        ' glyph.
                        If AscW(c) = 10 Then
                            frmSearch.lblChar.Text = "{#10}"
                        Else
                            frmSearch.lblChar.Text = c
                        End If
                        ' Exactly one of these three checks matches the chosen display base. The
                        ' tooltip below always shows all three.
                        If frmSearch.GeneralSettings.CharCodeNumericDisplay = SettingsProperties.CharCodeNumericDisplayEnum.Dec Then
                            frmSearch.lblCharCode.Text = AscW(c) & " (dec)"
                        End If
                        If frmSearch.GeneralSettings.CharCodeNumericDisplay = SettingsProperties.CharCodeNumericDisplayEnum.Hex Then
                            frmSearch.lblCharCode.Text = Hex(AscW(c)) & " (hex)"
                        End If
                        If frmSearch.GeneralSettings.CharCodeNumericDisplay = SettingsProperties.CharCodeNumericDisplayEnum.Oct Then
                            frmSearch.lblCharCode.Text = Oct(AscW(c)) & " (oct)"
                        End If
                        If rtbUserText.SelectionLength > 0 Then
                            frmSearch.lblSelectionLength.Text = "  Sel: " & rtbUserText.SelectionLength
                        End If
                        frmSearch.txtSelectionLength.Text = rtbUserText.SelectionLength
                        frmSearch.lblSelectionLength.Visible = (rtbUserText.SelectionLength > 0)
                        frmSearch.lblCharCode.ToolTipText = "Character: " & c & vbCrLf & "Code (dec): " & AscW(c) & vbCrLf & "Code (hex): " & Hex(AscW(c)) & vbCrLf & "Code (oct): " & Oct(AscW(c)) & vbCrLf & "Click to toggle numeric representation"
                    End If

                    If rtbUserText.TextLength > 0 Then
                        ' Row and column are 1-based. For example, a caret at index 12 on a line
                        ' starting at index 10 gives Col 3.
                        .CurrentRow = rtbUserText.GetLineFromCharIndex(rtbUserText.SelectionStart) + 1
                        .CurrentCol = rtbUserText.SelectionStart - rtbUserText.GetFirstCharIndexOfCurrentLine() + 1
                        Dim sRow As String = CStr(.CurrentRow)
                        Dim sCol As String = CStr(.CurrentCol)
                        Dim sMaxCol As String = ""
                        If Not Screen_View_Details_Available Then sRow = "?"
                        frmSearch.lblRow.Text = "Row: " & sRow
                        frmSearch.txtRow.Text = sRow
                        frmSearch.lblCol.Text = "  Col: " & sCol
                        frmSearch.txtCol.Text = sCol
                        frmSearch.lblPos.Text = "  Pos: " & rtbUserText.SelectionStart + 1
                        frmSearch.txtPos.Text = rtbUserText.SelectionStart + 1
                        ' The maximum column is the line length plus one, the spot just past the
                        ' last character. For example, "abc" gives 4. It stays empty when rows are
                        ' not available.
                        If (Screen_View_Details_Available AndAlso .CurrentRow <= nLines) Then sMaxCol = rtbUserText.Lines(.CurrentRow - 1).Length + 1
                        ' The maximum position shown is TextLength, next to the caret's 1-based
                        ' position.
                        Dim s As String = "Row: " & sRow & " / " & CStr(nLines) & "  Col: " & sCol & " / " & sMaxCol & _
                            "  Pos: " & rtbUserText.TextLength & vbCrLf & "Click to jump to a different "
                        frmSearch.lblRow.ToolTipText = s & "row"
                        frmSearch.lblCol.ToolTipText = s & "column"
                        frmSearch.lblPos.ToolTipText = s & "byte position." & vbCrLf & "Note: Maximum position may vary from file size since open documents use one character for new lines instead of two"
                    End If
                Catch ex As Exception
                End Try

            End With

        End If
    End Sub

    Private Sub rtbUserText_TextChanged(sender As Object, e As EventArgs)

        ' Edits made by a search or a replace-all do not mark the tab as modified.
        If Not frmSearch.IsPerformingSearch AndAlso Not frmSearch.IsReplaceAll Then
            ' The "*" is added only on the first edit after a save. The Mid statement writes it
            ' just after the trimmed caption, over the first trailing character, so the caption
            ' length is unchanged.
            If Not frmSearch.TabDetails.ModifiedSinceLastSave AndAlso frmSearch.TabDetails.TabName <> "" Then
                With frmSearch.TabDetails.TabPage
                    Mid(.Text, frmSearch.TabDetails.TabPage.Text.TrimEnd.Length + 1) = "*"
                End With
            End If
            frmSearch.TabDetails.ModifiedSinceLastSave = True
            ' MustPerformFullSearch makes the next search rescan the changed text.
            frmSearch.TabDetails.MustPerformFullSearch = True
        End If

    End Sub

End Class
