Imports System.IO, System.Text, uCalcVBNET, System.Text.RegularExpressions

Partial Public Class frmSearch

    Inherits System.Windows.Forms.Form

#Region " Internal Methods "

    Private Sub ucFind(Optional ByVal Start As Integer = 1, _
                       Optional ByVal Limit As Integer = -1, _
                       Optional ByVal ucFindChoice As Integer = uc_Find)

        Dim PatternSearch As Integer

        If TabDetails.MustReloadDefinitions Then

            'Create an error free uCalc instance for our search

            TabDetails.uCalcFileThread = uCalcVBNET.uCalc(uc_NewThread, , , uc_SetDefaultThread)

            'This is temporary, only for searching file names
            'This will prevent the EY~~ from being needed.
            'Have to set this before reloading definitions.
            'Not for SendTo and INI

            uCalcVBNET.uCalc(uc_Define, "EvalSpace: #", uCalcFMP)

            'Prepare catch-all and Word Toggle
            Dim WordToggle As String = "Token: [\x00-\xFF] ~~ ~~ # Character catch-all" & vbCrLf
            If mnuWholeWord.Checked Then
                WordToggle &= "Token: [a-z0-9_]+ ~~ ~~ # Whole word toggle" & vbCrLf
            End If

            If Not mnu_uCalcPatterns.Checked AndAlso Not MultiSearch Then
                ucDefine("DefSeparator: ~~")
                ucDefine("SyntaxEqual: ::=")
            End If

            'If syntax highlighting is enabled, then load the uc files
            If mnu_uCalcPatterns.Checked OrElse ucFindChoice = uc_FindFilter Then
                ' This replaces the catch-all and whole-word tokens rather than appending to them.
                ' A non-empty DefinitionList(-1) then replaces everything, so it wins.
                WordToggle = "Include: Patterns.uc" & vbCrLf
            End If

            Dim DefinitionText As String = DefinitionList(-1)
            If DefinitionText.Length > 0 Then
                WordToggle = DefinitionText
            End If

            'Add word toggle last so that syntax highlighting (if enabled) works.
            uCalcVBNET.ucRun("Code", WordToggle)

            uCalcVBNET.uCalc(uc_Define, "NewLine: LF")

            If Not mnu_uCalcPatterns.Checked AndAlso Not MultiSearch Then
                ucDefine("IgnorePatterns")
            End If

            TabDetails.MustReloadDefinitions = False

            ' Start = 0 only stops after a reload. Without a pending reload the search still runs.
            If Start = 0 Then Exit Sub

        End If


        If Not MultiSearch Then
            'Save the Find and Replace in the dropdown cache.
            If cmbFind.FindStringExact(cmbFind.Text) = -1 Then
                ' Entries are inserted at the top only when absent, so the list holds no
                ' duplicates. An existing entry is not moved up.
                cmbFind.Items.Insert(0, cmbFind.Text)
            End If
            If cmbReplace.FindStringExact(cmbReplace.Text) = -1 Then
                cmbReplace.Items.Insert(0, cmbReplace.Text)
            End If

            'This updates the search table with new find text, if it has changed.
            With TabDetails.SearchData(1)
                .rtbFind.Text = cmbFind.Text
                .rtbReplace.Text = cmbReplace.Text
                .CaseSensitive = mnuCaseSensitive.Checked
            End With
        End If

        'Clear the Find definition
        uCalcVBNET.uCalc(uc_FindReset)
        'Define the Find uc definitions
        uCalcVBNET.ucRun("Code", PrepareForSaveSearch(2))

        'Determine the stopafter limit. First look at the global definition in position 1 of the table.
        With TabDetails.SearchData(0)
            PatternSearch = .StopAfter

            'Now adjust for filter.
            If FindMode = FindModeEnum.Filter Then
                ' Flags combine as 1 for sort and 2 for unique, so both give 3. Separator, start
                ' text and end text are then sent with 4, 8 and 16.
                Dim FilterFlags As Integer = 0
                If .FilterSort Then
                    FilterFlags = uc_FindFilterSort
                End If
                If .FilterUnique Then
                    FilterFlags += uc_FindFilterUnique
                End If

                'if uniquing, sorting, or inserting text (in this case inserting prefix & suffix text), 
                'make sure to clear everything before applying
                uCalcVBNET.uCalc(uc_FindSetFilter, , FilterFlags)
                uCalcVBNET.uCalc(uc_FindSetFilter, .FilterSeparator, uc_FindFilterSeparator)
                uCalcVBNET.uCalc(uc_FindSetFilter, .FilterStartText, uc_FindFilterStartText)
                uCalcVBNET.uCalc(uc_FindSetFilter, .FilterEndText, uc_FindFilterEndText)
            End If

            'Now, if the global stopafter definition is set to all, we can optimize this.
            If cmbSearchIn.SelectedIndex = SearchIn.FilesOnThePC Then
                ' When searching files, the limit is the smaller of StopAfter and MaxHitsPerFile,
                ' where -1 means no limit. For example, StopAfter 100 with MaxHitsPerFile 10 gives
                ' 10, and StopAfter -1 gives MaxHitsPerFile.
                If .MaxHitsPerFile <> -1 AndAlso (.StopAfter = -1 OrElse .MaxHitsPerFile < .StopAfter) Then
                    PatternSearch = .MaxHitsPerFile
                End If
            End If

            uCalcVBNET.uCalc(uc_Define, "StopAfter: " & PatternSearch)
        End With

        ' Row 0 holds the global settings and is not counted. The criteria are empty when no row
        ' from 1 up has find text.
        EmptySearchCriteria = True

        For PatternSearch = 1 To TabDetails.SearchData.Count - 1
            If TabDetails.SearchData(PatternSearch).rtbFind.Text.Length > 0 Then
                EmptySearchCriteria = False
            End If
        Next

        TabDetails.MustPerformFullSearch = False
        If Not mnuIncrementalSearch.Checked Then
            cmbFind.Focus()
        End If

        ' With FilesOnThePC the file search does its own per-file uCalc calls. The counts, log entry
        ' and match cache below are skipped.
        If cmbSearchIn.SelectedIndex = SearchIn.FilesOnThePC Then Exit Sub


        ' CInt(True) is -1 in VB, so the last argument is -1 when searching HighlightedText
        ' and 0 otherwise.
        uCalcVBNET.uCalc(ucFindChoice, TabDetails.rtbCurrentText.Text, Start, Limit, CInt(cmbSearchIn.SelectedIndex = SearchIn.HighlightedText))

        If ucFindChoice = uc_FindReplace OrElse ucFindChoice = uc_FindFilter Then
            'this function does its own highlighting
            TabDetails.rtbCurrentText.Clear()
            TabDetails.rtbCurrentText.Text = uCalcVBNET.uCalcStr(uc_FindGetText, , ucFindChoice)
        Else

            ' Assigning an empty string first makes the box reload the same text, so earlier
            ' highlight formatting is not carried over.
            Dim S As String = TabDetails.rtbCurrentText.Text
            TabDetails.rtbCurrentText.Text = ""
            TabDetails.rtbCurrentText.Text = S

        End If

        TabDetails.IsHighlighted = False
        TabDetails.OccurenceCount = uCalcVBNET.uCalc(uc_FindGetCount)

        ' Replacing the text moves the caret, so the saved selection is restored here.
        TabDetails.rtbCurrentText.SelectionStart = SelectionStart_Backup
        TabDetails.rtbCurrentText.SelectionLength = SelectionLength_Backup

        'Update the search data
        TabDetails.SearchData(0).Matches = TabDetails.OccurenceCount
        TabDetails.SearchData(0).AllMatches = TabDetails.OccurenceCount
        TabDetails.SearchData(0).SkippedOver = uCalcVBNET.uCalc(uc_FindGetCount, , , 1)
        TabDetails.SearchData(TabDetails.SearchData.Count - 1).txtMatchesFound.Text = "Total: " & TabDetails.OccurenceCount

        For PatternSearch = 1 To TabDetails.SearchData.Count - 1
            TabDetails.SearchData(PatternSearch).Matches = uCalcVBNET.uCalc(uc_FindGetCount, , PatternSearch)
            TabDetails.SearchData(PatternSearch).AllMatches = TabDetails.OccurenceCount
            TabDetails.SearchData(PatternSearch).txtMatchesFound.Text = CStr(uCalcVBNET.uCalc(uc_FindGetCount, , PatternSearch))
            TabDetails.SearchData(PatternSearch).SkippedOver = uCalcVBNET.uCalc(uc_FindGetCount, , PatternSearch, 1)
            If TabDetails.SearchData(PatternSearch).SkipOver Then
                TabDetails.SearchData(PatternSearch).txtMatchesFound.Text = "(" & TabDetails.SearchData(PatternSearch).SkippedOver & ")"
            End If
        Next

        ' MyStopWatch has to be running before ucFind is called. 1234 ms logs as "1.23s".
        GeneralSettings.Log.Add("Search -" & Trim(TabDetails.TabName) & " - Elapsed: " & Format((MyStopWatch.ElapsedMilliseconds / 1000), "0.##s"))

        'Save the Match data
        SaveMatchCache(TabDetails.uCalcFileThread)


    End Sub


    Private Sub rtbCurrentText_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        'This is the double click event, called when the rich text box is clicked in it's results window.

        'It will open the tab and highlight the match for the file at that line number.

        'Declaring variables.
        Dim rtbPtr As RichTextBox
        Dim ResultLine As Integer

        'Convert the sender to a rich text box
        rtbPtr = DirectCast(sender, RichTextBox)

        'Get the line number for the double-click event
        ResultLine = rtbPtr.GetLineFromCharIndex(rtbPtr.SelectionStart)

        ' The results tab is kept here because, after CreateNewTab, TabDetails is used as the
        ' newly opened file's tab.
        SearchResultsTabDetails = TabDetails

        'get the nth and which file to highlight, display the file in a new window and highlight all the files at that line.

        If ResultLine <= SearchResultsTabDetails.FileSearchResult_LineData.Count - 1 Then
            Dim FoundFile As New FileInfo(SearchResultsTabDetails.FileSearchResult_LineData(ResultLine).FoundFile)
            If FoundFile.Exists Then
                CreateNewTab(FoundFile.FullName, "")
                cmbSearchIn.SelectedIndex = SearchIn.CurrentFile

                ' The new tab shares the results tab's SearchData and uCalc handle, so Find runs
                ' with the same patterns that produced the result.
                TabDetails.SearchData = SearchResultsTabDetails.SearchData
                TabDetails.uCalcFileThread = SearchResultsTabDetails.uCalcFileThread

                UpdateSearchTable(-1)
                UpdateDefinitionGrid(TabDetails.Definitions, False)

                Find(JumpTo_nth, SearchResultsTabDetails.FileSearchResult_LineData(ResultLine).nth, 1, -1, uc_Find)

                cmbSearchIn.SelectedIndex = SearchIn.FilesOnThePC
                TabDetails.MustPerformFullSearch = False
            End If
        End If


    End Sub


    Private Sub AddToFileSearchSummary(ByVal Index As Integer, ByVal FileName As String, ByVal FileNameAlreadyAppended As Boolean, ByVal DisplayLineNumbers As Boolean)
        'General procedure to add display matches grouped by file name or line numbers in file
        Dim FoundStartPos, Distance As Integer
        Dim FileSearchResultDataPtr As New FileSearchResultDataClass
        Dim LineNumberString As String = ""
        Dim NewMatch As New MatchesCacheClass
        Dim PreText As String = ""

        FileSearchResultDataPtr.nth = Index
        FileSearchResultDataPtr.FoundFile = FileName
        ' The uc_FindGetStart result is treated as 1-based, and RichTextBox indexes are 0-based. For
        ' example, 1 becomes 0.
        FoundStartPos = uCalcVBNET.uCalc(uc_FindGetStart, , Index) - 1
        NewMatch.Length = uCalcVBNET.uCalc(uc_FindGetLength, , Index)
        NewMatch.TabIndex = tabAllFiles.SelectedIndex

        With TabDetails.SearchData(uCalcVBNET.uCalc(uc_FindGetIndex, , Index))
            NewMatch.Highlight = .Highlight
            NewMatch.ForeColor = .ForeColor
            NewMatch.BackColor = .BackColor
            If .Font IsNot Nothing Then
                NewMatch.Font = .Font
            End If
        End With


        With TabDetails.rtbCurrentText
            If DisplayLineNumbers Then

                FileSearchResultDataPtr.LineNumber = .GetLineFromCharIndex(FoundStartPos)
                LineNumberString = (FileSearchResultDataPtr.LineNumber + 1).ToString
                FileSearchResultDataPtr.LineText = .Lines(FileSearchResultDataPtr.LineNumber)
                Distance = FoundStartPos - .GetFirstCharIndexFromLine(FileSearchResultDataPtr.LineNumber)

            Else

                ' Snippet mode: start up to 20 characters before the match, then walk back to just
                ' after a space or LF, stopping at 50 characters. For example, a match at 0-based
                ' 100 starts at Mid position 80, or no earlier than 50.
                Dim TextStartPos As Integer = Math.Max(1, FoundStartPos - 20)
                Do While TextStartPos > 1 AndAlso (FoundStartPos - TextStartPos < 50) AndAlso _
                    Mid(.Text, TextStartPos - 1, 1) <> CChar(vbLf) AndAlso Mid(.Text, TextStartPos - 1, 1) <> " "
                    TextStartPos -= 1
                Loop
                ' Mid positions are 1-based, so this is the match's 0-based offset inside the
                ' snippet, the same meaning Distance has in line-number mode. For example, 100 -
                ' 80 + 1 = 21.
                Distance = (FoundStartPos - TextStartPos) + 1
                FileSearchResultDataPtr.LineText = Mid(.Text, TextStartPos, 100)
                Dim LineBreakPosition As Integer = InStr((Distance + NewMatch.Length + 1), FileSearchResultDataPtr.LineText, vbLf)
                If LineBreakPosition > 0 Then
                    FileSearchResultDataPtr.LineText = Strings.Left(FileSearchResultDataPtr.LineText, LineBreakPosition)
                End If

                'make sure not to remove the first space in it's not included
                LineBreakPosition = FileSearchResultDataPtr.LineText.Length
                Do While LineBreakPosition > (Distance + NewMatch.Length) AndAlso Mid(FileSearchResultDataPtr.LineText, LineBreakPosition, 1) <> " " AndAlso Mid(FileSearchResultDataPtr.LineText, LineBreakPosition, 1) <> CChar(vbLf)
                    LineBreakPosition -= 1
                Loop
            End If
        End With

        ' Leading blanks are removed, so the offset moves with them. For example, 4 spaces removed
        ' turn Distance 10 into 6.
        Dim NewLineText As String = LTrim(FileSearchResultDataPtr.LineText)
        If FileSearchResultDataPtr.LineText.Length <> NewLineText.Length Then
            Distance -= (FileSearchResultDataPtr.LineText.Length - NewLineText.Length)
            FileSearchResultDataPtr.LineText = NewLineText
        End If

        If FileNameAlreadyAppended Then
            FileName = ""
        End If

        ' Later matches from the same file get a blank prefix of equal width, which keeps the
        ' columns aligned.
        If TotalMatches > 0 AndAlso FileSearchResultDataPtr.FoundFile = SearchResultsTabDetails.FileSearchResultData(TotalMatches - 1).FoundFile Then
            PreText = New String(" "c, FileSearchResultDataPtr.FoundFile.Length) & " - " & LineNumberString & " - "
        Else
            PreText = FileName & " - " & LineNumberString & " - "
        End If
        FileSearchResultDataPtr.LineText = PreText & FileSearchResultDataPtr.LineText
        ' The match offset now counts from the start of the prefixed results line.
        Distance += PreText.Length

        ' Replace breaks for nice consise summary of matches, save the linenumber we are going to place this too, then append
        FileSearchResultDataPtr.LineText = RTrim(FileSearchResultDataPtr.LineText.Replace(vbLf, " "))
        If TotalMatches > 0 Then FileSearchResultDataPtr.ResultLineNumber = SearchResultsTabDetails.FileSearchResultData(TotalMatches - 1).ResultLineNumber
        ' A new results line is written only for a new source line or a new file, or always in
        ' snippet mode. Several matches on one source line share one results line and one LineData
        ' entry.
        If TotalMatches = 0 OrElse _
            FileSearchResultDataPtr.LineNumber <> SearchResultsTabDetails.FileSearchResultData(TotalMatches - 1).LineNumber OrElse _
            FileSearchResultDataPtr.FoundFile <> SearchResultsTabDetails.FileSearchResultData(TotalMatches - 1).FoundFile OrElse _
            Not DisplayLineNumbers Then
            SearchResultsTabDetails.rtbCurrentText.AppendText(FileSearchResultDataPtr.LineText & vbLf)

            SearchResultsTabDetails.FileSearchResult_LineData.Add(FileSearchResultDataPtr)
            FileSearchResultDataPtr.ResultLineNumber += 1
        End If

        ' ResultLineNumber counts results lines from 1, hence the - 1 for
        ' GetFirstCharIndexFromLine. The final + 1 makes Start a 1-based position, the same as
        ' Position + uc_FindGetStart in SearchFile.
        NewMatch.Start = Distance + SearchResultsTabDetails.rtbCurrentText.GetFirstCharIndexFromLine(FileSearchResultDataPtr.ResultLineNumber - 1) + 1

        ' The count is incremented first, so HighlightIndividual receives a 1-based match number.
        TotalMatches += 1
        lblTotalFound.Text = TotalMatches.ToString

        MatchList.Add(NewMatch)
        HighlightIndividual(TotalMatches)
        SearchResultsTabDetails.FileSearchResultData.Add(FileSearchResultDataPtr)

    End Sub

    ''' <summary>
    ''' Returns False if any LF-separated line is too long, and True for empty text. The LF is
    ''' counted, so a 500-character line followed by LF already returns False.
    ''' </summary>
    Public Function DisplaySearchLineOrNot(ByVal Text As String) As Boolean
        Dim LastIndex, NewIndex As Integer

        Do
            LastIndex = NewIndex
            NewIndex = InStr(NewIndex + 1, Text, vbLf)
            If NewIndex - LastIndex > 500 Then
                'if earlier line is longer than 500 characters we are
                'skipping the search line to prevent Chrome/Firefox
                'style RTB memory exception
                Return False
            End If

        Loop While NewIndex <> 0

        If Text.Length - LastIndex > 500 Then
            Return False
        End If

        Return True


    End Function
    ''' <summary>
    ''' Static values persist between calls and are refreshed only when MustPerformFullSearch is
    ''' set. Otherwise the previous run's search type and name/content choices are used.
    ''' </summary>
    Private Sub SearchFile(ByVal FileName As String)
        'Performs a search on a single file that was found by choose files or workplace dialogs.
        Static FileSearchType As Integer = uc_Find
        Static SearchByName, SearchByContents As Boolean

        Dim PatternSearch, ContentMatches, Position, MatchIndex, uCalcExpressionHandle As Integer
        Dim FileNameNotAppended As Boolean
        Dim FileSearchResultDataPtr As FileSearchResultDataClass
        Dim FileContentNow As String
        Dim Ext As String
        Dim FileInfoPtr As FileInfo

        FileNameNotAppended = True
        If btnStatusVisible Then btnStatus.Text = "Searching: " & FileName
        FilesSearched += 1

        'Locate position in overall results 
        ' - used for accurate error checking in case of an exception
        Position = SearchResultsTabDetails.rtbCurrentText.TextLength


        If TabDetails.MustPerformFullSearch Then
            ucFind()
            If FindMode = FindModeEnum.Find Then
                FileSearchType = uc_Find
            Else
                FileSearchType = uc_FindReplace
            End If
            SearchByContents = FileSearchTabDetails.SearchData(0).SearchFileContents
            SearchByName = FileSearchTabDetails.SearchData(0).SearchFileName
        End If


        ' With no find text, every file is listed by name with LineNumber -1, and no search is
        ' run.
        If EmptySearchCriteria Then
            'No search will be performed.. (first or only file, empty find text)
            FileSearchResultDataPtr = New FileSearchResultDataClass
            FileSearchResultDataPtr.FoundFile = FileName
            FileSearchResultDataPtr.nth = 1
            FileSearchResultDataPtr.LineNumber = -1
            SearchResultsTabDetails.FileSearchResult_LineData.Add(FileSearchResultDataPtr)
            AddFileToTree(NodeFilesFound, FileName, "")
            SearchResultsTabDetails.rtbCurrentText.AppendText(FileName & vbLf)

            Exit Sub

        End If


        'Searching by Name only
        If SearchByName Then
            uCalcVBNET.uCalc(FileSearchType, FileName)
            PatternSearch = uCalcVBNET.uCalc(uc_FindGetCount)
            ' Got a hit
            If PatternSearch > 0 Then
                If FileSearchType = uc_FindReplace Then
                    For MatchIndex = 1 To PatternSearch
                        TotalMatches += 1
                        ' Filter output is the extracted text joined by FilterSeparator. No line
                        ' entries are recorded for it.
                        SearchResultsTabDetails.rtbCurrentText.AppendText(Mid(FileName, uCalcVBNET.uCalc(uc_FindGetStart, , MatchIndex), uCalcVBNET.uCalc(uc_FindGetLength, , MatchIndex)) & TabDetails.SearchData(0).FilterSeparator)
                    Next
                Else
                    FileSearchResultDataPtr = New FileSearchResultDataClass()
                    FileSearchResultDataPtr.FoundFile = FileName
                    FileSearchResultDataPtr.nth = 1
                    FileSearchResultDataPtr.LineNumber = -1

                    If TotalMatches > 0 Then FileSearchResultDataPtr.ResultLineNumber = SearchResultsTabDetails.FileSearchResultData(TotalMatches - 1).ResultLineNumber

                    If FileNameNotAppended Then
                        FileSearchResultDataPtr.ResultLineNumber += 1
                        SearchResultsTabDetails.FileSearchResult_LineData.Add(FileSearchResultDataPtr)
                        AddFileToTree(NodeFilesFound, FileName, "")
                        SearchResultsTabDetails.rtbCurrentText.AppendText(FileName & vbLf)
                    End If

                    For MatchIndex = 1 To PatternSearch
                        Dim NewMatch As New MatchesCacheClass
                        NewMatch.Start = Position + uCalcVBNET.uCalc(uc_FindGetStart, , MatchIndex)
                        NewMatch.Length = uCalcVBNET.uCalc(uc_FindGetLength, , MatchIndex)
                        NewMatch.TabIndex = tabAllFiles.SelectedIndex

                        With TabDetails.SearchData(uCalcVBNET.uCalc(uc_FindGetIndex, , MatchIndex))
                            NewMatch.Highlight = .Highlight
                            NewMatch.ForeColor = .ForeColor
                            NewMatch.BackColor = .BackColor
                            If .Font IsNot Nothing Then
                                NewMatch.Font = .Font
                            End If
                        End With

                        MatchList.Add(NewMatch)
                        TotalMatches += 1
                        lblTotalFound.Text = TotalMatches.ToString
                        HighlightIndividual(TotalMatches)
                        SearchResultsTabDetails.FileSearchResultData.Add(FileSearchResultDataPtr)
                    Next
                End If
            End If
        End If

        'Searching by content
        If SearchByContents Then
            FileContentNow = ""
            FileInfoPtr = New FileInfo(FileName)
            Ext = UCase(FileInfoPtr.Extension)


            'If it is a definition file we ucFind as a full file no matter what.
            If FileTypes.ContainsKey(Ext) Then
                With FileTypes(Ext)
                    If Not .Initialized Then
                        FileTypeSetup(FileTypes(Ext), False)
                    End If
                    uCalcExpressionHandle = .ExpressionHandle
                    ' A handle of 0 means this type has no expression, and the raw file is read
                    ' below instead.
                    If uCalcExpressionHandle <> 0 Then
                        uCalcVBNET.ucSetVariableValueStr(FileNameVariable, FileName)
                        FileContentNow = uCalcVBNET.ucEvaluateStr(uCalcExpressionHandle)
                    End If
                End With

            End If

            If uCalcExpressionHandle = 0 Then
                'it is a regular file!
                FileContentNow = File.ReadAllText(FileName).Replace(vbCrLf, vbLf)
            End If


            uCalcVBNET.uCalc(FileSearchType, FileContentNow)
            ContentMatches = uCalcVBNET.uCalc(uc_FindGetCount)

            ' Got a hit
            If ContentMatches > 0 Then
                If FileSearchType = uc_FindReplace Then
                    FileContentNow = uCalcVBNET.uCalcStr(uc_FindGetText)
                End If
                'so when we skip over a file we do not have to read the memory buffer in again
                TabDetails.rtbCurrentText.Text = FileContentNow.Replace(vbVerticalTab, " ").Replace(vbFormFeed, " ")

                Dim DisplaySearchLine As Boolean = DisplaySearchLineOrNot(FileContentNow)

                For MatchIndex = 1 To ContentMatches
                    If FileSearchType = uc_FindReplace Then
                        TotalMatches += 1
                        SearchResultsTabDetails.rtbCurrentText.AppendText(Mid(FileContentNow, uCalcVBNET.uCalc(uc_FindGetStart, , MatchIndex), uCalcVBNET.uCalc(uc_FindGetLength, , MatchIndex)) & TabDetails.SearchData(0).FilterSeparator)
                    Else
                        ' PatternSearch is greater than 0 only after a name hit, in which case the
                        ' file name is already on its own line and is not repeated.
                        AddToFileSearchSummary(MatchIndex, FileName, (PatternSearch > 0), DisplaySearchLine)
                    End If
                    ' Stopping here leaves the file out of the tree.
                    If StopNow Then Exit Sub
                Next

                AddFileToTree(NodeFilesFound, FileName, "")
                FileNameNotAppended = False

            End If
        End If


    End Sub

    ''' <summary>
    ''' Node.Name holds the path. A checked node searches all subfolders, while an unchecked one
    ''' only searches its checked children.
    ''' </summary>
    Private Sub SearchFilesInPCNode(ByVal Node As TreeNode, ByVal FilesToInclude() As String, ByVal FilesToExclude() As String)

        Dim Mask As String
        Dim DirInfoPtr As DirectoryInfo
        Dim SearchOptionDef As SearchOption
        Dim Filter As IEnumerable(Of String)
        Dim FilterList As List(Of String)
        Dim FileFilter As IEnumerable(Of String)
        Dim filename As String

        ' Each checked drive is routed through the single shared NodeTempFolder node, whose names
        ' are overwritten for every drive.
        If TypeOf Node.Tag Is String AndAlso DirectCast(Node.Tag, String) = "Fixed" Then
            'For the My Computer node. (special case for detecting drives..)
            For Each ChildNode As TreeNode In Node.Nodes
                If ChildNode.Checked Then
                    NodeTempFolder.Name = New FileInfo(ChildNode.Name).DirectoryName
                    NodeTempFolder.Nodes(0).Name = ChildNode.Name
                    SearchFilesInPCNode(NodeTempFolder, FilesToInclude, FilesToExclude)
                End If
            Next
        Else
            'For every other node.

            DirInfoPtr = New DirectoryInfo(Node.Name)
            FilterList = New List(Of String)

            If Node.Checked Then
                SearchOptionDef = SearchOption.AllDirectories
            Else
                SearchOptionDef = SearchOption.TopDirectoryOnly
            End If

            ' Excluded files are collected first as full paths so that each included file can be
            ' compared against them.
            For Each Mask In FilesToExclude
                Filter = From file In DirInfoPtr.EnumerateFiles(Mask.Trim, SearchOptionDef) _
                         Select file.FullName
                FilterList.AddRange(Filter)
            Next

            For Each Mask In FilesToInclude
                ' This query is deferred, so the folders are only enumerated in the For Each
                ' below. That is why access errors from EnumerateFiles surface inside the Try
                ' there. FileFilter.Contains further down enumerates the folder again on every
                ' call.
                FileFilter = From file In DirInfoPtr.EnumerateFiles(Mask.Trim, SearchOptionDef) _
                             Where TabDetails.SearchData(0).Match(file.FullName) _
                             Select file.FullName

                If Node.Checked Then

                    Try
                        For Each filename In FileFilter
                            If Not FilterList.Contains(filename) Then
                                SearchFile(filename)
                                If StopNow Then Exit Sub
                            End If
                        Next
                    Catch ex As Exception
                        'We probably got a "You do not have permission to explore here" exception? 
                        Node.Checked = False
                        Node.Collapse()
                        Node.Expand()
                        SearchFilesInPCNode(Node, New String() {Mask}, FilesToExclude)
                        Node.Checked = True
                    End Try

                Else

                    For Each SubNode As TreeNode In Node.Nodes

                        If SubNode.Nodes.Count > 0 Then
                            ' Unexpanded nodes have a single ".PlaceHolder." child. They are
                            ' entered only if checked.
                            If SubNode.Nodes(0).Text <> ".PlaceHolder." OrElse SubNode.Checked Then
                                'When we expand the node tree. (Unexpanded nodes have one child of ".placeholder."
                                SearchFilesInPCNode(SubNode, New String() {Mask}, FilesToExclude)
                                Continue For
                            Else
                                'Unexpanded and unchecked node, skip it
                                Continue For
                            End If
                        ElseIf Not SubNode.Checked OrElse Not FileFilter.Contains(SubNode.Name) Then
                            Continue For
                        End If

                        'This is only reached if
                        ' 1. The node is checked (but we already handled expanded nodes)
                        ' 2. It is a file name that matches the wild cards

                        Try
                            If Not FilterList.Contains(SubNode.Name) Then
                                SearchFile(SubNode.Name)
                                If StopNow Then Exit Sub
                            End If
                        Catch ex As Exception

                            ' The file is recorded as inaccessible in every search row, including
                            ' row 0.
                            For SetValue As Integer = 0 To TabDetails.SearchData.Count - 1
                                TabDetails.SearchData(SetValue).InaccessibleFiles.Add(SubNode.Name)
                            Next
                        End Try

                    Next
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' True before a search and False after. False also clears StopNow and MustPerformFullSearch.
    ''' </summary>
    Public Sub DisplayStatus(ByVal Display As Boolean)
        progressBar.Visible = Display
        btnStop.Visible = Display
        btnStatus.Visible = Display
        btnStatusVisible = Display
        IsPerformingSearch = Display

        If Display Then
            progressBar.Style = ProgressBarStyle.Marquee
            TabDetails.NewEditor.timerLineNumbers.Enabled = False

            If TabDetails.MustPerformFullSearch Then
                TabDetails.rtbCurrentText.SelectionLength = 0
            End If
            If TabDetails.SearchData(0).ResetMatches Then
                MatchList.Clear()
            End If
            MatchList.Add(New MatchesCacheClass)

            'Kind of weird, but we want to clear the highlight on every search.
            'This is why we pass back a empty dummy class.
            Cursor = Cursors.WaitCursor

            ' Lets the wait cursor and the marquee paint before the search takes over the UI
            ' thread.
            Application.DoEvents()
        Else
            StopNow = False
            TabDetails.MustPerformFullSearch = False
            Cursor = Cursors.Default
        End If
    End Sub
#End Region

End Class
