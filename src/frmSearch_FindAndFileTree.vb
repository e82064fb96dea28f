' Runs the search form's Find across the current tab, every open tab, or files on disk, and keeps
' the disk file tree that a file search reads from. Find is the hub: the button, key and transform
' handlers all call it with a direction, and they share form-level state with it such as
' TabDetails, IsPerformingSearch, StopNow and MustPerformFullSearch. The scanning part only runs
' when the current tab's MustPerformFullSearch is set, while moving to a match through ShowResults
' runs on non-filter calls either way. The tree fills lazily: drive and folder nodes carry a
' ".PlaceHolder." child, which PopulateChild swaps for real folders and files just before the node
' expands. Checked nodes decide what a file search scans.
Option Explicit On

Imports System.IO

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ucFindChoice uc_Find searches, uc_FindReplace replaces and uc_FindFilter filters, as the status
    ''' texts below show.
    ''' Direction is Backward, JumpTo_nth or Forward as the buttons pass it.
    ''' </summary>
    Friend Sub Find(ByVal Direction As Integer, Optional ByVal ToNth As Integer = 0, Optional ByVal Start As Integer = 1, Optional ByVal Limit As Integer = -1, Optional ByVal ucFindChoice As Integer = uc_Find)

        'Save the current selection
        SelectionStart_Backup = TabDetails.rtbCurrentText.SelectionStart
        SelectionLength_Backup = TabDetails.rtbCurrentText.SelectionLength

        ' A call that arrives while a search is running does not start another one. It sets
        ' StopNow, which the file-search loop checks between root nodes, and returns.
        If IsPerformingSearch Then
            StopNow = True
            Exit Sub
        End If

        ' Stays set for the rest of this call and gates highlighting, elapsed time and the closing
        ' DisplayStatus(False).
        IsPerformingSearch = True

        ' The stopwatch only starts for a full search, and it is read for the "Elapsed" text
        ' further down.
        If TabDetails.MustPerformFullSearch Then
            MyStopWatch = Stopwatch.StartNew
            DisplayStatus(True)
        End If

        If TabDetails.MustPerformFullSearch Then

            If ucFindChoice = uc_Find Then
                btnStatus.Text = "Performing search"
            End If

            If ucFindChoice = uc_FindReplace Then
                btnStatus.Text = "Performing search/replace"
            End If

            If ucFindChoice = uc_FindFilter Then
                btnStatus.Text = "Filtering text"
            End If

            If cmbSearchIn.SelectedIndex = SearchIn.AllOpenFiles Then
                ' Every open tab is searched with uc_Find, whatever ucFindChoice is.
                For I As Integer = 0 To (tabAllFiles.TabCount - 1)
                    tabAllFiles.SelectedIndex = I
                    TabDetails.MustPerformFullSearch = True
                    TabDetails.IsHighlighted = False
                    ucFind(Start, Limit, uc_Find)
                Next


            ElseIf cmbSearchIn.SelectedIndex = SearchIn.FilesOnThePC Then

                If TabDetails.TabName = "Search Result" AndAlso mnuIncrementalSearch.Checked = True Then
                    ' Repeated incremental file searches close the current result tab before a new
                    ' result tab is made, so results do not pile up.
                    CloseTab(tabAllFiles.SelectedIndex)
                End If

                ' The current tab's criteria are copied into FileSearchTabDetails, and then into
                ' the new "Search Result" tab. Both therefore hold the same settings: the first is
                ' used while scanning, and the second is checked for output text afterwards.
                CopyTabDetails(TabDetails, FileSearchTabDetails)
                SearchResultsTabDetails = CreateNewTab("Search Result", "")
                CopyTabDetails(FileSearchTabDetails, SearchResultsTabDetails)

                'Call this here otherwise tab creation customization will fail where it
                'retreives formatting info from the definition of this tab
                'We store SearchResult in this tab
                uCalcVBNET.uCalc(uc_SetDefaultThread, "", FileSearchTabDetails.uCalcFileThread, 0, 0, 0)

                ' During the scan TabDetails refers to the file-search state. It is switched to
                ' the result tab once the scan ends.
                TabDetails = FileSearchTabDetails

                ' NodeTempFilesFound is a scratch root. Only directly checked top-level nodes of
                ' NodeFilesFound are cloned into it, with their subtrees, so a checked node under
                ' an unchecked parent is dropped.
                NodeTempFilesFound.Nodes.Clear()
                'Add only the checked files to NodeTempFilesFound

                For Each PC_Directory As TreeNode In NodeFilesFound.Nodes
                    If PC_Directory.Checked Then
                        NodeTempFilesFound.Nodes.Add(PC_Directory.Clone)
                    End If
                Next

                FilesSearched = 0
                TotalMatches = 0

                ' NodeFilesFound is emptied so that it can collect this run's files. Its label is
                ' cut back to the part before " (", the same form that AddFileToTree rebuilds with
                ' a count.
                NodeFilesFound.Nodes.Clear()
                NodeFilesFound.EnsureVisible()

                NodeFilesFound.Text = Extract(NodeFilesFound.Text, " (")

                ' The scratch node becomes a root of trvFileList only for the loop below, which
                ' visits every root node, drives included. It is removed again right after.
                trvFileList.Nodes.Add(NodeTempFilesFound)

                txtFind_nth.Clear()

                With TabDetails.SearchData(0)

                    For Each DirNode As TreeNode In trvFileList.Nodes
                        ' Include and exclude masks are ";"-separated lists. An empty exclude mask
                        ' excludes nothing (Mono rejects an empty search pattern).
                        SearchFilesInPCNode(DirNode, Split(.IncludeFiles, ";"), .ExcludeFiles.Split({";"c}, StringSplitOptions.RemoveEmptyEntries))
                        ' StopNow, set by a re-entrant Find call, ends the scan after the current
                        ' root node.
                        If StopNow Then
                            Exit For
                        End If
                    Next

                End With

                trvFileList.Nodes.Remove(NodeTempFilesFound)

                ' The tooltip reports the FilesSearched counter next to the number of result
                ' nodes, which is the count of files with matches.
                NodeFilesFound.ToolTipText = "Files searched: " & FilesSearched & vbLf & _
                                             "Files found: " & NodeFilesFound.Nodes.Count

                If SearchResultsTabDetails.rtbCurrentText.Text = "" Then
                    SearchResultsTabDetails.rtbCurrentText.Text = "[No matches found]"
                End If

                TabDetails = SearchResultsTabDetails
                TabDetails.IsHighlighted = True

                ' After a file search, always jump to the first result, the same as Find(JumpTo_nth, 1)
                ' from the Find First button.
                Direction = JumpTo_nth
                ToNth = 1

            Else
                ' The current tab only; ucFindChoice is passed through here, so replace and filter
                ' apply.
                ucFind(Start, Limit, ucFindChoice)
            End If

            ' Command-line runs end here, with no highlighting, focus change or result navigation.
            If IsCommandLine Then
                DisplayStatus(False)
                Exit Sub
            End If

            If IsPerformingSearch Then

                ' uc_FindFilter skips highlighting here and result navigation below.
                If Not ucFindChoice = uc_FindFilter Then
                    HighlightResultsIfNecessary()
                End If


                ' A one-shot flag, cleared as soon as it is seen, so only the next search scrolls
                ' and refocuses this way.
                If IncrementalSearchNext Then
                    IncrementalSearchNext = False

                    'Position of the caret
                    Dim Y As Integer = TabDetails.rtbCurrentText.GetPositionFromCharIndex(TabDetails.rtbCurrentText.SelectionStart).Y

                    ' The view scrolls only when the caret is off-screen. With Height 300, a Y of
                    ' 295 or more, or any negative Y, calls ScrollToCaret, while Y 294 leaves the
                    ' view as it is.
                    If Y > TabDetails.rtbCurrentText.Height - 6 OrElse _
                       Y < 0 Then
                        TabDetails.rtbCurrentText.ScrollToCaret()
                    End If

                    cmbFind.Focus()


                End If

                ' For example, 1234 ms gives 1.234 and shows "Elapsed: 1.23s"; 500 ms shows
                ' "0.5s".
                btnOptions.Text = "Elapsed: " & Format(MyStopWatch.ElapsedMilliseconds / 1000, "0.##s")

                SetPropertyGridForSearch()
            End If
        End If

        ' Focus stays in cmbFind only while incremental search is on and the multi-search panel is
        ' closed; in every other case the editor takes focus.
        If Not mnuIncrementalSearch.Checked OrElse MultiSearch Then
            TabDetails.rtbCurrentText.Focus()
        End If

        ' This runs whether or not a full search happened, so a call that skips the scan only
        ' moves among the existing matches.
        If Not ucFindChoice = uc_FindFilter Then
            ShowResults(Direction, ToNth, False)
            Show_nth()
        End If


        If IsPerformingSearch Then
            DisplayStatus(False)
            ' The status bar shows the selected match's place once the search has ended.
            TabDetails.NewEditor.rtbUserText_SelectionChanged(Nothing, Nothing)
        End If

    End Sub


    ''' <summary>
    ''' LastDirection is Backward for previous and Forward for next, and the tooltip wording is
    ''' swapped to match.
    ''' </summary>
    Private Sub btnFindPrevorNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindPrevious.Click, btnFindNext.Click

        If sender Is btnFindPrevious Then
            LastDirection = Backward
        Else
            LastDirection = Forward
        End If

        ' Replace only rewrites the lower-case words "next" and "previous", keeping btnFind's
        ' tooltip in step with LastDirection.
        If LastDirection = Backward Then
            btnFind.ToolTipText = btnFind.ToolTipText.Replace("next", "previous")
        Else
            btnFind.ToolTipText = btnFind.ToolTipText.Replace("previous", "next")
        End If
        Find(LastDirection)

    End Sub

    Private Sub btnFindFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindFirst.Click
        ' Find First passes ToNth 1 as the match to jump to; Find Last passes -1 instead.
        Find(JumpTo_nth, 1)
    End Sub

    Private Sub btnFindFirst_DoubleClick(sender As System.Object, e As System.EventArgs) Handles btnFindFirst.DoubleClick
        ' The search runs first so that each tab's OccurenceCount is current before the tabs are
        ' scanned.
        Find(JumpTo_nth, 1)
        ' Selects the first tab that has any matches. TabDetails is reassigned on every pass, and
        ' ends on the selected tab's.
        For I As Integer = 0 To (tabAllFiles.TabCount - 1)
            TabDetails = tabAllFiles.TabPages(I).Tag
            If TabDetails.OccurenceCount > 0 Then
                ' The lowest-indexed tab with a match is selected. If no tab has one, the
                ' selection does not change.
                tabAllFiles.SelectedIndex = I
                Exit For
            End If

        Next
        TabDetails = tabAllFiles.SelectedTab.Tag


    End Sub

    Private Sub btnFindLast_DoubleClick(sender As System.Object, e As System.EventArgs) Handles btnFindLast.DoubleClick
        MsgBox("Last Dbl click")
    End Sub

    Private Sub btnFindLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindLast.Click
        Find(JumpTo_nth, -1)
    End Sub

    Private Sub txtFind_nth_Click(sender As System.Object, e As System.EventArgs) Handles txtFind_nth.Click
        txtFind_nth.Clear()
    End Sub

    Public Sub TransformOrFilter(ByVal text As String, ByVal TransformOrFilter As Integer)

        ' After CreateNewTab, TabDetails is treated as the new tab, so the source tab is kept here
        ' to copy settings and text from.
        Dim OldTabDetails As TabDetailsObj = TabDetails

        ' IsReplaceAll is true only for the Find call below and is cleared right after it.
        IsReplaceAll = True
        CreateNewTab(text, "")
        ' The result tab searches with, and shows, the criteria of the tab it copies, as the file
        ' search's does.
        CopyTabDetails(OldTabDetails, TabDetails)
        If btnCommonSearch.Checked = False Then UpdateSearchTable(-1)
        TabDetails.PreviousTabFileName = OldTabDetails.FileName
        ' The result tab starts as a copy of the source text, so the replace or filter works on
        ' the copy.
        TabDetails.rtbCurrentText.Text = OldTabDetails.rtbCurrentText.Text
        TabDetails.MustReloadDefinitions = True

        ' Start stays at 1 and Limit is the copied text's length, for example 5000 for a
        ' 5000-character text, where Find's default is -1.
        Find(Forward, , , TabDetails.rtbCurrentText.TextLength, TransformOrFilter)

        IsReplaceAll = False

    End Sub

    Private Sub btnReplaceAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplaceAll.Click, btnTransform.Click
        TransformOrFilter("Replace All Result", uc_FindReplace)
    End Sub

    Private Sub btnFilter_Click(sender As System.Object, e As System.EventArgs) Handles btnFilter.Click
        ' FindMode is Filter during the run and Replace afterwards, whatever value it had before.
        FindMode = FindModeEnum.Filter
        TransformOrFilter("Filter Result", uc_FindFilter)
        FindMode = FindModeEnum.Replace
    End Sub

    ''' <summary>
    ''' Setting it rearranges the toolbar and panels at once, and Find also reads it to choose where
    ''' focus goes.
    ''' </summary>
    Public Property MultiSearch() As Boolean
        Get
            Return MultiSearch_
        End Get
        Set(ByVal value As Boolean)
            MultiSearch_ = value

            ' Exactly one of the open and close buttons is visible at any time.
            btnMultiSearchOpen.Visible = Not MultiSearch_
            btnMultiSearchClose.Visible = MultiSearch_

            splitSearchAndTabs.Panel1Collapsed = Not MultiSearch_
            cmbFind.Visible = Not MultiSearch_
            ' cmbReplace shows only when multi-search is off and FindMode is not Find. For
            ' example, a single search in Replace mode shows it, and Find mode hides it.
            cmbReplace.Visible = Not (MultiSearch_ OrElse FindMode = FindModeEnum.Find)
            lblToolStripReplace.Visible = cmbReplace.Visible
            splitAllAndPropertyGrid.Panel2Collapsed = Not MultiSearch_
        End Set
    End Property

    Private Sub btnMultiSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnMultiSearchOpen.Click, btnMultiSearchClose.Click
        ' Both buttons share this handler, and the sender decides the new state: open sets true,
        ' close sets false.
        MultiSearch = (sender Is btnMultiSearchOpen)
        SetPropertyGridForSearch()

        If MultiSearch Then
            ProportionallyResizeCriteria()
        Else
            cmbFind.Focus()
        End If
    End Sub


    Private Sub cmbFind_Enter(sender As Object, e As System.EventArgs) Handles cmbFind.Enter, cmbReplace.Enter
        SetPropertyGridForSearch()
    End Sub

    Private Sub cmbFind_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cmbFind.KeyDown, cmbReplace.KeyDown
        ' Typing in cmbFind invalidates the previous results; keys pressed in cmbReplace do not.
        If sender Is cmbFind Then
            TabDetails.MustPerformFullSearch = True
        End If

        If e.KeyCode = Keys.Enter Then
            Find(1)
        End If
    End Sub

    Private Sub cmbSearchIn_Process()

        ' A Static initializer runs only on the first call, capturing column 6's width before this
        ' method sets it to 0. Later calls restore that first value.
        Static ColumnStyle6Width As Single = tableSearch.ColumnStyles(6).Width

        ' Calls made before the form has loaded do nothing, not even marking the tab for a full
        ' search.
        If Not FormLoaded Then
            Exit Sub
        End If
        TabDetails.MustPerformFullSearch = True
        ' Column 6 is collapsed in every mode except file search (FilesOnThePC), which restores the
        ' saved width.
        tableSearch.ColumnStyles(6).SizeType = SizeType.Absolute
        tableSearch.ColumnStyles(6).Width = 0
        If cmbSearchIn.SelectedIndex = SearchIn.FilesOnThePC Then
            tableSearch.ColumnStyles(6).SizeType = SizeType.AutoSize
            tableSearch.ColumnStyles(6).Width = ColumnStyle6Width

            ' If txtPath names a directory, the tree is rebuilt around it; if it names an existing
            ' file, that file is opened in a tab.
            SelectFileOrDirectory(txtPath.Text)
            btnFileListToggle.Checked = True
            trvFileList.CheckBoxes = True
            btnFileListToggle.Checked = True
            btnProperties.Checked = True


        ElseIf cmbSearchIn.SelectedIndex = SearchIn.AllOpenFiles Then

            'Forces GetNthAndNext to be called from the beginning of the file when transforming
            For Each tab As TabPage In tabAllFiles.TabPages
                DirectCast(tab.Tag, TabDetailsObj).MustReloadDefinitions = True
            Next
        End If

        ' Tree checkboxes exist only in file-search mode, since only that mode reads the checked
        ' nodes.
        If Not cmbSearchIn.SelectedIndex = SearchIn.FilesOnThePC Then
            trvFileList.CheckBoxes = False
        End If

        SetPropertyGridForSearch()

        ' Drive roots that prefix txtPath are expanded. For example, "C:\Data" matches drive
        ' "C:\", but the case-sensitive StartsWith does not match "c:\data".
        For Each Dir As TreeNode In trvFileList.Nodes
            If CStr(Dir.Tag) = "LocalDrive" AndAlso _
               txtPath.Text.StartsWith(Dir.Name) Then
                Dir.Expand()
                Dir.EnsureVisible()
            End If
        Next

    End Sub

    Private Sub cmbSearchIn_Click(sender As System.Object, e As System.EventArgs) Handles cmbSearchIn.Click
        cmbSearchIn_Process()
    End Sub

    Private Sub cmbSearchIn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSearchIn.SelectedIndexChanged

        cmbSearchIn_Process()

        If MultiSearch Then
            TabDetails.SearchData(1).rtbFind.Focus()
        Else
            cmbFind.Focus()
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds the drive roots and, when txtPath is an existing directory, narrows that drive's
    ''' node to the directory and an up-one-level entry.
    ''' </summary>
    Private Sub PopulateFileList()
        Dim NodeListToRemove As New List(Of TreeNode)

        Dim LocalDrive As TreeNode
        ' Old drive nodes are collected first and removed afterwards, so the node collection is
        ' not changed while it is being enumerated.
        For Each Dir As TreeNode In trvFileList.Nodes
            If CStr(Dir.Tag) = "LocalDrive" Then
                NodeListToRemove.Add(Dir)
            End If
        Next
        For Each LocalNode As TreeNode In NodeListToRemove
            trvFileList.Nodes.Remove(LocalNode)
        Next

        'Populate Local and Network Drives
        For Each Drive As DriveInfo In DriveInfo.GetDrives()
            ' Drives that are not ready are skipped, since their label and size properties throw.
            If Not Drive.IsReady Then Continue For
            LocalDrive = New TreeNode
            LocalDrive.Name = Drive.Name
            LocalDrive.Tag = "LocalDrive"
            LocalDrive.Text = Drive.VolumeLabel & " (" & Drive.Name & ")"
            LocalDrive.ToolTipText = Drive.VolumeLabel & " (" & Drive.Name & ")" & vbLf & _
                                     "Type: " & Drive.DriveType.ToString & vbLf & _
                                     "Tatal Size: " & Drive.TotalSize.ToString & vbLf & _
                                     "Free space: " & Drive.AvailableFreeSpace.ToString

            LocalDrive.ImageKey = "Drive.png"
            LocalDrive.SelectedImageKey = LocalDrive.ImageKey
            ' The placeholder gives the node an expand glyph, and PopulateChild replaces it on the
            ' first expand.
            LocalDrive.Nodes.Add(".PlaceHolder.")

            trvFileList.Nodes.Add(LocalDrive)
            ' An empty path takes the first ready drive, in DriveInfo.GetDrives order.
            If txtPath.Text = "" Then
                txtPath.Text = Drive.Name
            End If
            If trvFileList.SelectedNode Is Nothing Then
                trvFileList.SelectedNode = LocalDrive
            End If

            'If txtPath is a valid directory set the SelectedNode
            If New DirectoryInfo(txtPath.Text).Exists AndAlso txtPath.Text.StartsWith(LocalDrive.Name) Then


                trvFileList.SelectedNode = LocalDrive

                ' For a subfolder, the drive's children become just two nodes. For example,
                ' "D:\Work\Src" under "D:\" gives "[Up one level] (D:\Work)" and "Src".
                If txtPath.Text <> LocalDrive.Name Then
                    Dim PathInfo As New DirectoryInfo(txtPath.Text)
                    LocalDrive.Nodes.Clear()

                    'Add [Up One Level]
                    LocalDrive.Nodes.Add("UpOneLevel", "[Up one level] (" & PathInfo.Parent.FullName & ")", 3, 3).Tag = "UpOneLevel"

                    ' The node's key, and so its Name, is the full path, which PopulateChild later
                    ' opens as the directory.
                    trvFileList.SelectedNode = LocalDrive.Nodes.Add(PathInfo.FullName, New DirectoryInfo(txtPath.Text).Name)
                    trvFileList.SelectedNode.Nodes.Add(".PlaceHolder.")
                End If

                'Save the Current directory
                GeneralSettings.CurrentUserDirectory = txtPath.Text

                ' Collapsing first makes Expand raise BeforeExpand even if the node was open,
                ' which fills the placeholder through PopulateChild.
                trvFileList.SelectedNode.Collapse()
                trvFileList.SelectedNode.Expand()
                trvFileList.Nodes(0).EnsureVisible()

            End If

        Next


    End Sub

    Private Sub SelectFileOrDirectory(Optional ByVal FileName As String = "")
        If FileName = "" Then
            ' An empty argument means the selected node, whose Name holds a full path.
            FileName = trvFileList.SelectedNode.Name
        End If
        ' Goes to the parent of the saved directory. Exceptions are swallowed; at a root such as
        ' "C:\", GetParent returns Nothing and reading FullName throws, so nothing changes.
        If Not trvFileList.SelectedNode Is Nothing AndAlso CStr(trvFileList.SelectedNode.Tag) = "UpOneLevel" Then
            Try
                txtPath.Text = Directory.GetParent(GeneralSettings.CurrentUserDirectory).FullName
                PopulateFileList()
                txtPath.Focus()
            Catch ex As Exception

            End Try

        ElseIf File.Exists(FileName) Then

            ' Files under NodeFavorites open as saved search criteria, not as text tabs.
            If Not trvFileList.SelectedNode Is Nothing AndAlso trvFileList.SelectedNode.Parent Is NodeFavorites Then
                OpenSearchCriteria(trvFileList.SelectedNode.Name)

            Else
                CreateNewTab(FileName, "")

                ' The new tab is read at TabCount - 2, one before the last page. A tab that has
                ' neither a file name nor text is closed.
                Dim NewlyCreatedTab As TabDetailsObj = tabAllFiles.TabPages(tabAllFiles.TabCount - 2).Tag
                If NewlyCreatedTab.FileName.Length = 0 AndAlso NewlyCreatedTab.rtbCurrentText.TextLength = 0 Then
                    CloseTab(tabAllFiles.TabCount - 2)
                End If
            End If
        ElseIf Directory.Exists(FileName) Then
            txtPath.Text = FileName
            PopulateFileList()
        End If

    End Sub

    Private Sub trvFileList_AfterCheck(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles trvFileList.AfterCheck
        ' The Static flag keeps its value between calls. Setting Checked in code raises AfterCheck
        ' again, so checking a node cascades through its whole subtree.
        Static DontCheckChildren As Boolean
        Dim ChildNode As TreeNode
        Dim Node As TreeNode = e.Node

        If DontCheckChildren Then Exit Sub
        ' Check changes made during a search neither cascade nor mark the tab.
        If IsPerformingSearch Then Exit Sub

        'This code will check/uncheck child nodes and parent nodes
        If Node.Checked Then
            'Check all children.
            For Each ChildNode In Node.Nodes
                ChildNode.Checked = True
            Next
        Else
            'Uncheck all children.
            For Each ChildNode In e.Node.Nodes
                ChildNode.Checked = False
            Next
            ' While the ancestors are unchecked, the flag stops their other children from being
            ' unchecked too. Unchecking C:\A\B clears B's subtree and unchecks A and C:\, but
            ' leaves C:\A\Other checked; checking never checks parents.
            DontCheckChildren = True

            'This code will uncheck the parent nodes
            While Not Node.Parent Is Nothing
                Node = Node.Parent
                Node.Checked = False
            End While
            DontCheckChildren = False
        End If

        ' Any change to a check forces the next Find to rescan.
        TabDetails.MustPerformFullSearch = True

    End Sub


    Private Sub AddFileToTree(ByVal SelectedNode As TreeNode, ByVal FileFullName As String, Optional ByVal FileDisplayName As String = "")
        Dim File As New FileInfo(FileFullName)

        ' The extension is upper-cased, so ".txt" and ".TXT" share one cached icon. Executables
        ' are keyed by their full path, so each one gets its own icon.
        Dim FileExtension As String = UCase(File.Extension)
        If FileExtension = ".EXE" Then
            FileExtension = FileFullName
        End If

        If FileDisplayName = "" Then
            FileDisplayName = FileFullName
        End If

        'ImageList does not have the file type
        If Not imageIconList.Images.ContainsKey(FileExtension) Then
            Dim myIcon As System.Drawing.Icon
            myIcon = System.Drawing.Icon.ExtractAssociatedIcon(FileFullName)
            imageIconList.Images.Add(FileExtension, myIcon)

        End If
        ' IndexOfKey returns -1 for a missing key. Math.Max raises both -1 and 0 to 1, so a file
        ' never uses image 0.
        Dim ImageIndex As Integer = Math.Max(1, imageIconList.Images.IndexOfKey(FileExtension))


        'Files will not seem to be organized by file type.  But actually,
        'they are kept in the same order of the ImageList.
        Dim NewNode As TreeNode = SelectedNode.Nodes.Add(FileDisplayName, FileDisplayName, ImageIndex, ImageIndex)
        NewNode.Checked = SelectedNode.Checked
        ' The node was added with the display name as its key, and here its Name is reset to the
        ' full path, which the other handlers read.
        NewNode.Name = FileFullName

        ' A parent tagged "Fixed" shows its child count, for example "(3)" after the third file is
        ' added.
        If CStr(SelectedNode.Tag) = "Fixed" Then
            SelectedNode.Text = Extract(SelectedNode.Text, " (") & " (" & SelectedNode.Nodes.Count & ")"
        End If



    End Sub

    Private Sub PopulateChild(ByVal SelectedNode As TreeNode)

        Dim ChildNode As TreeNode
        Dim Files As FileInfo
        Dim Dirs As DirectoryInfo
        ' The mask is split on ";" and each piece is trimmed before it is used with GetFiles.
        Dim FileMaskArray() As String = Split(txtFileMask.Text, ";")

        'Populates the child nodes as the node is expanded

        Dim dir As New DirectoryInfo(SelectedNode.Name)
        ' Only a node whose first child is the placeholder is filled, so opening it again does not
        ' read the disk again.
        If SelectedNode.Nodes.Item(0).Text = ".PlaceHolder." Then
            SelectedNode.Nodes.Clear()
            For Each Dirs In dir.GetDirectories()

                'Exclude system directories
                If Dirs.Attributes And FileAttributes.System Then Continue For

                ChildNode = SelectedNode.Nodes.Add(Dirs.FullName, Dirs.Name)
                ChildNode.Checked = SelectedNode.Checked

                ChildNode.Nodes.Clear()

                'this is to test if FileMask is corrent otherwise bypass sub directories
                Try
                    ' A child gets a placeholder only if it has subfolders or files matching a
                    ' mask. For example, a folder holding only .log files shows no glyph under
                    ' "*.txt". On any exception, the child node is removed.
                    If Dirs.GetDirectories.Count > 0 OrElse FileMaskArray.Any(Function(Mask) Dirs.GetFiles(Trim(Mask)).Count > 0) Then
                        ChildNode.Nodes.Add(Dirs.Name, ".PlaceHolder.")
                    End If


                Catch ex As Exception
                    'When sending only root, argument exception is thrown from GetFiles and GetDirectories
                    SelectedNode.Nodes.Remove(ChildNode)
                End Try
            Next
            ' Files are added mask by mask in mask order, so with "*.txt;*.*" a .txt file is added
            ' twice.
            For Each FileMaskEle As String In FileMaskArray
                For Each Files In dir.GetFiles(Trim(FileMaskEle))
                    AddFileToTree(SelectedNode, Files.FullName, Files.Name)
                Next
            Next


        End If

    End Sub

    Private Sub trvFileList_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trvFileList.BeforeExpand
        PopulateChild(e.Node)

    End Sub

    Private Sub trvFileList_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvFileList.NodeMouseClick
        'Select Node on right click
        If e.Button = MouseButtons.Right Then
            ' A right-click selects the node and shows its FileInfo or DirectoryInfo in the grid.
            ' For a path that is neither, only the combo label changes.
            trvFileList.SelectedNode = e.Node

            cmbSelectedObject.Items.Clear()
            cmbSelectedObject.Items.Add("File properties for: " & e.Node.Name)
            cmbSelectedObject.SelectedIndex = 0

            If New FileInfo(e.Node.Name).Exists Then
                Property_Grid.SelectedObject = New FileInfo(e.Node.Name)
            End If

            If New DirectoryInfo(e.Node.Name).Exists Then
                Property_Grid.SelectedObject = New DirectoryInfo(e.Node.Name)
            End If

        End If

    End Sub

    Private Sub trvFileList_DoubleClick(sender As Object, e As System.EventArgs) Handles trvFileList.DoubleClick
        SelectFileOrDirectory()
    End Sub

    Private Sub trvFileList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles trvFileList.KeyDown
        If e.KeyValue = Keys.Enter Then
            SelectFileOrDirectory()


        End If
        ' Delete removes one entry directly under "RecentFiles", or clears the whole group when
        ' the group node itself is selected.
        If e.KeyValue = Keys.Delete Then
            'Delete From Project

            If Not trvFileList.SelectedNode.Parent Is Nothing AndAlso trvFileList.SelectedNode.Parent.Name = "RecentFiles" Then
                trvFileList.SelectedNode.Remove()

            End If
            If trvFileList.SelectedNode.Name = "RecentFiles" Then
                trvFileList.SelectedNode.Nodes.Clear()

            End If

        End If

    End Sub

    Private Sub txtPath_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPath.KeyDown, txtFileMask.KeyDown
        If e.KeyValue = Keys.Enter Then
            ' The handler also serves txtFileMask, but it always tests txtPath. An invalid path is
            ' reverted with Undo to the text before the last edit.
            If File.Exists(txtPath.Text) Or Directory.Exists(txtPath.Text) Then
                SelectFileOrDirectory(txtPath.Text)

            Else
                'file does not exist, remain at current directory
                txtPath.Undo()


            End If
        End If

    End Sub

End Class
