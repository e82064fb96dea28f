' Sets up the search form's scripting, file types and sessions, and keeps search state flags in
' step with the UI. Load first runs the setup file and creates the main uCalc thread uCalcFMP. It
' then registers native callbacks on that thread and quick-loads every file-type definition, which
' records only extensions and OpenAs captions. After that it restores the last session as "Key:
' value" lines and opens a shared memory-mapped region for messages between processes. Full
' file-type loading goes through FileTypeSetup with QuickLoad False, which runs script code on a
' thread chosen per script language. FormClosing writes the session file that Load reads back
' through RunSetup.
Option Explicit On

Imports System.IO
Imports System.Threading
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports uCalcVBNET.uCalcVBNET
Imports System.IO.MemoryMappedFiles

Partial Public Class frmSearch

    Dim tabPageLeaving As Boolean
    ''' <summary>
    ''' Handle of the main uCalc thread created in Load. FileTypeSetup falls back to it when a file
    ''' type's Script Language block is empty.
    ''' </summary>
    Friend uCalcFMP As Integer
    Dim IndentationLevel As Integer

    ''' <summary>
    ''' Registers the host's native functions and helper constants in the library of thread t. It
    ''' records the currently active script, switches to t, defines everything, then switches back,
    ''' so the caller's active library is unchanged afterwards.
    ''' </summary>
    Private Sub SetLibCallbacks(ByVal t As Integer)
        Dim ActiveLibrary As Integer
        ' Static locals are created once and kept for the life of the form instance. Each delegate
        ' handed to the script engine therefore stays reachable while native code may still call
        ' it.
        Static d_UnpackFile As ucFunctionDelegate = AddressOf UnpackFile_uc
        Static d_UnpackFiles As ucFunctionDelegate = AddressOf UnpackFiles_uc
        Static d_Transform As ucFunctionDelegate = AddressOf Transform
        Static d_TransformationHandle As ucFunctionDelegate = AddressOf TransformationHandle
        Static d_Path As ucFunctionDelegate = AddressOf Path_uc
        Static d_FileText As ucFunctionDelegate = AddressOf FileText
        Static d_DoSet As ucFunctionDelegate = AddressOf DoSet
        Static d_TimeStamp As ucFunctionDelegate = AddressOf TimeStamp

        ' Saved so it can be reactivated after the definitions are made.
        ActiveLibrary = uCalcVBNET.uCalc(uCalcEvents.GetCurrentScript, "", 0, 0, 0, 0)
        uCalcVBNET.uCalc(uCalcEvents.ActivateLibrary, "", t, 0, 0, 0)

        ' Path's FileName parameter defaults to this SelectedFile variable, so scripts can call
        ' Path() with no arguments to act on the current file.
        FileNameVariable = ucDefineVariable("SelectedFile As String")
        ucDefineConstant("AppName As String = """ + ProductNameAndVersion + """")
        ucDefineConstant("Highlight As Long = 1")

        ucDefineFunction("Native: Path(Option As Long = 1, FileName As String = SelectedFile) As String", d_Path)
        ucDefineFunction("Native: FileText(FileName As String) As String", d_FileText)

        ucDefineFunction("Native: UnpackFile(DocxFileName As String, XMLFileName As String) As String", d_UnpackFile)
        ucDefineFunction("Native: UnpackFiles(DocxFileName As String, XMLFileNames As String) As String", d_UnpackFiles)
        ucDefineFunction("Native: TimeStamp(Format As String = """") As String", d_TimeStamp)
        ucDefineFunction("Native: Transform(Text As String, TransformationHandle As Long, Highlight As Long = 0) As String", d_Transform)
        ucDefineFunction("Native: Transformation(CriteriaFile As String) As Long", d_TransformationHandle)
        ucDefineFunction("Native: Set(Item As String, TrueFalse As Boolean = False, ValueStr As String = """") As String", d_DoSet)

        ' These script-level overloads forward to the native Set with TrueFalse = 0. For example,
        ' Do("x", "v") runs Set("x", 0, "v").
        ucDefineFunction("Set(Item As String, ValueStr As String = """") As String = Set(Item, 0, ValueStr)")
        ucDefineFunction("Do(Item As String, ValueStr As String = """") As String = Set(Item, 0, ValueStr)")
        ' Restores the library that was active on entry.
        uCalcVBNET.uCalc(uCalcEvents.ActivateLibrary, "", ActiveLibrary, 0, 0, 0)

    End Sub


    ''' <summary>
    ''' Reads a file-type definition file as a sequence of named code blocks. With QuickLoad it only
    ''' fills FileTypes and the OpenAs captions. Otherwise it picks a script thread, runs the Setup
    ''' code on it and parses the other blocks into handles. ThreadHandle is set only by a Script
    ''' Language block, so Setup or parse blocks that come before it use thread handle 0.
    ''' </summary>
    Public Sub FileTypeSetup(ByVal FileTypesDetails As FileTypesDetailsClass, QuickLoad As Boolean)
        Dim BlockName As String
        Dim Command As String
        Dim ThreadHandle As Integer
        Dim ScriptLanguageName As String = ""

        BlockName = ""
        Dim FileSetup As String = File.ReadAllText(FileTypesDetails.FileName)
        Do
            ' BlockName receives the name. The loop ends only once GetCodeBlock has consumed all of
            ' FileSetup.
            Command = GetCodeBlock(FileSetup, BlockName)

            Select Case BlockName

                Case "Script Language"
                    ' Each language's thread is created and loaded once, then cached in
                    ' ScriptLanguages and reused by every file type that names the same language.
                    If Not QuickLoad Then
                        ScriptLanguageName = Command
                        If ScriptLanguageName = "" Then
                            ' An empty language name means the file type's code runs on the main
                            ' thread.
                            ThreadHandle = uCalcFMP
                        ElseIf ScriptLanguages.ContainsKey(ScriptLanguageName) Then
                            ThreadHandle = ScriptLanguages(ScriptLanguageName)
                        Else
                            ' A new thread loads the language's definition file without a console.
                            ' It then gets the same native callbacks as the main thread, so script
                            ' code written for either can call Path, FileText and the rest.
                            ThreadHandle = uCalcVBNET.uCalc(uCalcEvents.NewThread, "", 0, 0, 0, 0)
                            uCalcVBNET.ucRun("File", ScriptLanguageName + " /NoConsole", 0, ThreadHandle)
                            SetLibCallbacks(ThreadHandle)
                            ScriptLanguages.Add(ScriptLanguageName, ThreadHandle)
                        End If
                    End If

                Case "Extension"
                    ' The key is upper-cased so it matches SetCurrentFileType's UCase lookup;
                    ' ".txt" and ".TXT" both become ".TXT". Adding an extension already in
                    ' FileTypes throws, and Load's Catch reports it.
                    If QuickLoad Then FileTypes.Add(UCase(Command), FileTypesDetails)

                Case "Setup"
                    If Not QuickLoad Then uCalcVBNET.ucRun("Code", vbCrLf + Command, 0, ThreadHandle)

                Case "Searchable Text"
                    If (Not QuickLoad) AndAlso Command.Length > 0 Then
                        ' The parsed handle is kept on the file type's details object for later
                        ' use with that file type.
                        FileTypesDetails.ExpressionHandle = ucParse(vbCrLf + Command, 0, ThreadHandle)
                    End If

                Case Else
                    If Not QuickLoad Then
                        ' Every other block name is an OpenAs caption. The full load replaces the
                        ' 0 placeholder from quick load with the parsed handle; an empty block
                        ' keeps 0.
                        If Command.Length > 0 Then FileTypesDetails.OpenAs(BlockName) = ucParse(vbCrLf + Command, 0, ThreadHandle)
                    Else
                        ' Placeholder entry, so the Files context menu can list the caption before
                        ' the full load. A caption repeated in one file makes Add throw.
                        FileTypesDetails.OpenAs.Add(BlockName, 0)
                    End If

            End Select

        Loop Until Len(FileSetup) = 0

        ' Only a full load marks the file type as initialized; quick loads leave the flag
        ' untouched.
        If Not QuickLoad AndAlso Not FileTypesDetails.Initialized Then FileTypesDetails.Initialized = True

    End Sub


    ''' <summary>
    ''' Starts the form in a fixed order: settings, then the main script thread and its callbacks,
    ''' then shared memory, file types, session and layout. The whole body is in a Try; any
    ''' exception is shown in two message boxes and the form is disposed.
    ''' </summary>
    Private Sub frmSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim SelectedTab As Integer = 0
        Dim m As Integer = 0
        Dim FileName As String = ""
        Dim DirectoryName As String

        Try

            lblCriteriaFile.Text = ""
            lblRowPosition.Text = ""
            lblRowPosition.Parent = splitSearchAndTabs.Panel1

            TableLabels.AddRange({lblFind, lblReplace, lblColor, lblFound, lblInclude, lblCloseCriteria})

            NodeFavorites = trvFileList.Nodes("Favorites")
            NodeRecentFiles = trvFileList.Nodes("RecentFiles")
            NodeFilesFound = trvFileList.Nodes("FilesFound")
            NodeTempFolder.Nodes.Add(New TreeNode With {.Checked = True})

            ' FirstTime is cleared only when a setup file already exists. On a first run a setup
            ' file is written so RunSetup has one to read, and FormClosing later asks the session
            ' question.
            If File.Exists(SetupFile) Then
                GeneralSettings.FirstTime = False
            Else

                SaveSetup()
            End If

            RunSetup(SetupFile, SelectedTab)

            uCalcFMP = ucNewThread()

            SetLibCallbacks(uCalcFMP)

            ' The named map is shared with any process opening "uCalcTransform". The first 256
            ' bytes are read and written at fixed offsets through the accessor. The rest, from
            ' offset 256 to the end (size 0 means to the end), is a stream for the reader and
            ' writer.
            mmf = MemoryMappedFile.CreateOrOpen("uCalcTransform", GeneralSettings.IPC_MemorySize)
            IPC_Accessor = mmf.CreateViewAccessor(0, 256)
            IPC_Stream = mmf.CreateViewStream(256, 0)
            IPC_Reader = New BinaryReader(IPC_Stream)
            IPC_Writer = New BinaryWriter(IPC_Stream)

            ' Designer tabs are removed so only tabs opened from the session or below exist.
            tabAllFiles.TabPages.Clear()
            MultiSearch = False

            cmbSearchIn.SelectedIndex = SearchIn.CurrentFile
            splitFileAndSearch.Panel1Collapsed = True

            FindMode = FindModeEnum.Find
            uCalcVBNET.uCalc(uCalcEvents.GetFunction, "CheckForStop: #", d_CheckForStop, 0, 0, 0)

            Dim FileTypesList As New System.IO.DirectoryInfo(System.AppDomain.CurrentDomain.BaseDirectory + "FileTypes")
            ' The pattern "*." picks files in FileTypes that have no extension. Each one is
            ' quick-loaded here, and full loading is left to a later FileTypeSetup call.
            For Each FileType As System.IO.FileInfo In FileTypesList.GetFiles("*.")
                Dim FileTypesDetail As New FileTypesDetailsClass With {.FileName = FileType.FullName}
                FileTypeSetup(FileTypesDetail, True)
            Next

            ' Without PreserveSession, any session file left from an earlier run is deleted, so it
            ' is not restored later.
            If GeneralSettings.PreserveSession Then RunSetup(LastSessionFile, SelectedTab) Else If File.Exists(LastSessionFile) Then File.Delete(LastSessionFile)

            ' Splits FileName at its last backslash. For "C:\docs\*.txt", LastSlashPosition is 8,
            ' so DirectoryName is "C:\docs\" and the mask is "*.txt". With no backslash, the
            ' directory becomes "." and the whole name is the mask.
            If m = 1 Then
                Dim LastSlashPosition As Integer = FileName.LastIndexOf("\") + 1
                DirectoryName = Microsoft.VisualBasic.Left(FileName, LastSlashPosition)
                Dim TextFileMask As String = Mid(FileName, LastSlashPosition + 1)
                If DirectoryName = "" Then DirectoryName = "."
                If TextFileMask = "" Then TextFileMask = "*"
                For Each sFoundFileName As String In Directory.GetFiles(DirectoryName, TextFileMask)
                    CreateNewTab(sFoundFileName, "")
                Next
            Else
                ' At least one tab always exists after this. The saved index is clamped to the
                ' tabs actually opened; for example, SelectedTab = 5 with 3 tabs selects index 2.
                If tabAllFiles.TabCount = 0 Then CreateNewTab("", "") Else tabAllFiles.SelectedIndex = Math.Min(SelectedTab, tabAllFiles.TabCount - 1)
            End If

            ' Keeps at least one definition file entry so code reading DefinitionFiles never sees
            ' an empty list.
            If GeneralSettings.DefinitionFiles.Count = 0 Then
                GeneralSettings.DefinitionFiles.Add(New DefinitionFileClass)
            End If

            PopulateFileList()
            Me.KeyPreview = True
            Me.Show()

            Me.Text = ProductNameAndVersion


            btnBatch.Visible = False
            btnFilter.Visible = False
            btnTransform.Visible = False

            ' Mono sizes the panel to one row of strips, keeps a strip at its first width and
            ' gives a ToolStripTextBox no preferred width, so the panel is held to two rows, the
            ' find strip stretches across the first, and the nth and go-to boxes keep their widths.
            Me.ToolStripContainer1.TopToolStripPanel.MinimumSize = New Drawing.Size(0, 50)
            txtFind_nth.TextBox.MinimumSize = New Drawing.Size(70, 0)
            For Each Box As ToolStripTextBox In {txtRow, txtCol, txtPos, txtSelectionLength}
                Box.TextBox.MinimumSize = New Drawing.Size(100, 0)
            Next
            toolstripFind.Stretch = True
            toolstripNavigate.Parent = Me.ToolStripContainer1.TopToolStripPanel
            toolstripNavigate.Location = New Drawing.Point(3, 25)
            toolstripFind.Location = New Drawing.Point(3, 0)
            toolstripFind.Width = Me.ToolStripContainer1.TopToolStripPanel.Width

            OpenCriteriaFileDialog.Title = "Open uCalc Search Criteria File"
            SaveCriteriaFileDialog.Title = "Save uCalc Search Criteria File As"
            OpenCriteriaFileDialog.Filter = "Search criteria file (*.uc)|*.uc|All files (*.*)|*.*"
            SaveCriteriaFileDialog.Filter = "Search criteria file (*.uc)|*.uc"
            splitAllAndPropertyGrid.Panel2Collapsed = Not btnProperties.Checked
            splitCriteriaAndDefinitions.Panel2Collapsed = Not btnShowDefinitions.Checked

            If btnCommonSearch.Checked Then UpdateSearchTable(-1)

            ' Each favorites line holds two parts joined by "::". Remain and Extract split it into
            ' AddFileToTree's two arguments.
            If File.Exists(FavoritesFile) Then
                Favorites = File.ReadAllLines(FavoritesFile).ToList
                For Each FavoriteName As String In Favorites
                    AddFileToTree(NodeFavorites, Remain(FavoriteName, "::"), Extract(FavoriteName, "::"))
                Next
            End If

            ' Handlers such as ResizeEnd and the option CheckedChanged test FormLoaded, so they
            ' act only from here on.
            FormLoaded = True
            timerShowPreview.Enabled = True

            cmbSearchIn_Process()
            TabDetails.rtbCurrentText.Focus()

            ' Written last into the shared header, so the flag is set only when every earlier step
            ' succeeded.
            IPC_Accessor.Write(IPC_IDE_IsPresent, True)
        Catch ex As Exception
            MsgBox(ex.Message)
            MsgBox(ex.Data.ToString + vbCrLf + ex.ToString)
            Me.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Writes the session as "Key: value" lines in the format RunSetup reads back from
    ''' LastSessionFile in Load. While the wait cursor shows, it sets StopNow and cancels the close.
    ''' The session text is still built, and written if PreserveSession is on.
    ''' </summary>
    Private Sub frmSearch_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Dim Saving As New List(Of String)
        Dim T As Integer

        If Me.Cursor = Cursors.WaitCursor Then StopNow = True : e.Cancel = True

        Saving.Add("# This file was saved with " + ProductNameAndVersion)
        Saving.Add("")

        Saving.Add("CaseSensitive: " & mnuCaseSensitive.Checked)
        Saving.Add("CommonSearch: " & btnCommonSearch.Checked)
        Saving.Add("FileList: " & btnFileListToggle.Checked)
        Saving.Add("FileMask: " & txtFileMask.Text)
        Saving.Add("FilePath: " & txtPath.Text)
        Saving.Add("FindMode: " & FindMode.ToString)
        Saving.Add("FindText: " & cmbFind.Text)
        Saving.Add("FindWrap: " & chkFindWrap.Checked)
        Saving.Add("Highlight: " & mnuHighlightResults.Checked)
        Saving.Add("IncrementalSearch: " & mnuIncrementalSearch.Checked)

        Saving.Add("MultiSearch: " & MultiSearch)
        Saving.Add("Properties: " & btnProperties.Checked)
        Saving.Add("ReplaceText: " & cmbReplace.Text)
        Saving.Add("SearchIn: " & cmbSearchIn.Text)
        ' Load clamps this index to the number of tabs it actually reopens.
        Saving.Add("SelectedTab: " & tabAllFiles.SelectedIndex)

        Saving.Add("ShowDefinitions: " & btnShowDefinitions.Checked)
        Saving.Add("SplitProperty: " & splitAllAndPropertyGrid.SplitterDistance)
        Saving.Add("SplitFile: " & splitFileAndSearch.SplitterDistance)
        Saving.Add("SplitTabs: " & splitSearchAndTabs.SplitterDistance)
        Saving.Add("SplitCriteria: " & splitCriteriaAndDefinitions.SplitterDistance)
        Saving.Add("SplitFilter: " & splitFileNameAndFilter.SplitterDistance)
        Saving.Add("TransformPath: " & TransformPath)
        Saving.Add("uCalcPatterns: " & mnu_uCalcPatterns.Checked)
        Saving.Add("WindowHeight: " & Me.Height)
        Saving.Add("WindowState: " & WindowState)
        Saving.Add("WindowWidth: " & Me.Width)
        Saving.Add("WholeWord: " & mnuWholeWord.Checked)
        Saving.Add("WordWrapMode: " & GeneralSettings.WordWrap.ToString)

        For Each DefinitionFile As DefinitionFileClass In GeneralSettings.DefinitionFiles
            ' The file name and its file types are separated by two spaces.
            Saving.Add("DefinitionFile: " + DefinitionFile.FileName + "  " + DefinitionFile.FileTypes)
        Next

        ' A "RecentFiles:" header is followed by one node name per line.
        Saving.Add("RecentFiles:")
        For Each Node As TreeNode In NodeRecentFiles.Nodes
            Saving.Add(Node.Name)
        Next

        For T = 0 To tabAllFiles.TabCount - 1
            ' TabDetails is reassigned for each tab, so after the loop it refers to the last tab
            ' rather than the selected one.
            TabDetails = tabAllFiles.TabPages(T).Tag


            ' Result tabs are not saved. Each saved tab starts after two blank lines.
            If TabDetails.TabName <> "Search Result" Then
                Saving.Add("") : Saving.Add("")
                Saving.Add("OpenAs: " + TabDetails.OpenAs)
                Saving.Add("OpenFile: " + TabDetails.FileName)
                Saving.Add("TextSelStart: " + TabDetails.rtbCurrentText.SelectionStart.ToString)
                Saving.Add("TextSelLength: " + TabDetails.rtbCurrentText.SelectionLength.ToString)
                Saving.Add("WordWrap: " + TabDetails.rtbCurrentText.WordWrap.ToString)
                Saving.Add("LineNumbers: " + TabDetails.Settings.ShowLineNumbers.ToString)
                ' Text is stored only for tabs with no file behind them, since file-backed tabs
                ' reload from disk.
                If TabDetails.FileName = "" Then Saving.Add("Text: " + TabDetails.rtbCurrentText.Text)
                ' With common search, the criteria are saved once, from tab 0; otherwise each tab
                ' saves its own.
                If (T = 0) Or (Not btnCommonSearch.Checked) Then
                    Saving.Add(PrepareForSaveSearch(0))
                End If
            End If
        Next

        ' The first-run question is asked only outside command-line mode. SaveSetup stores the
        ' answer so later runs use it.
        If Not IsCommandLine And GeneralSettings.FirstTime Then
            GeneralSettings.PreserveSession = MsgBox("Would you like to preserve the current session every time you close the program, so you can always start where you left off each time you run it again?", vbYesNo, "uCalc Transform first time user") = vbYes
            SaveSetup()
        End If

        If GeneralSettings.PreserveSession Then
            ' Nothing is written when the session is not preserved, matching Load, which deletes
            ' the file in that case.
            File.WriteAllText(LastSessionFile, Join(Saving.ToArray, vbCrLf))
        End If

    End Sub

    Private Sub gridDefinitions_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles gridDefinitions.CellValidating

    End Sub

    Private Sub gridDefinitions_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridDefinitions.CellEndEdit, gridDefinitions.CellValueChanged
        ' Any edit or value change in the definitions grid marks the current tab's definitions for
        ' reload before the next search.
        TabDetails.MustReloadDefinitions = True
    End Sub

    Private Sub gridDefinitions_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles gridDefinitions.DataError

        ' Str pads each index with a leading space, so row and column are shown space-separated.
        MsgBox(Str(e.RowIndex) + Str(e.ColumnIndex) + vbCrLf + e.Context.ToString + vbCrLf + e.Exception.ToString + vbCrLf)
    End Sub

    ''' <summary>
    ''' Insert opens a blank row at the selection. The grid grows by one, rows from the selection
    ''' down shift one place, and every column but column 0 of the selected row is cleared. With
    ''' selection 2 and LastRow 4, row 3 is copied to row 4, then row 2 to row 3.
    ''' </summary>
    Private Sub gridDefinitions_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles gridDefinitions.KeyDown

        If e.KeyCode = Keys.Insert Then
            gridDefinitions.RowCount += 1
            Dim LastRow As Integer = gridDefinitions.RowCount - 2
            ' Copying runs bottom-up so each row is moved before the row above overwrites it.
            For I = LastRow To gridDefinitions.SelectedRows(0).Index + 1 Step -1
                For J = 0 To gridDefinitions.ColumnCount - 1
                    gridDefinitions.Item(J, I).Value = gridDefinitions.Item(J, I - 1).Value
                Next
            Next
            For J = 1 To gridDefinitions.ColumnCount - 1
                gridDefinitions.Item(J, gridDefinitions.SelectedRows(0).Index).Value = ""
            Next
        End If

    End Sub

    ''' <summary>
    ''' ParentChild is the nesting level of the selected criteria row. Unchild lowers it but never
    ''' below 0. Make Child raises it by one, capped at one more than the row above, and never for
    ''' row 1. If the row above is at 1 and this row is at 2, Min(3, 2) keeps it at 2.
    ''' </summary>
    Private Sub btnMakeChild_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMakeChild.Click, btnUnChild.Click
        Dim I As Integer = TabDetails.SelectedSearchIndex

        TabDetails.MustReloadDefinitions = True

        If sender Is btnUnChild Then TabDetails.SearchData(TabDetails.SelectedSearchIndex).ParentChild = Math.Max(0, TabDetails.SearchData(I).ParentChild - 1)
        If (sender Is btnMakeChild) AndAlso I > 1 Then TabDetails.SearchData(I).ParentChild = Math.Min(TabDetails.SearchData(I).ParentChild + 1, TabDetails.SearchData(I - 1).ParentChild + 1)

        UpdateSearchTable(I)

    End Sub

    Private Sub trvFileList_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles trvFileList.Leave

    End Sub


    Private Sub btnFind_ButtonClick(sender As Object, e As EventArgs) Handles btnFind.ButtonClick
        ' These are the operations we will perform when the user clicks

        If FindMode = FindModeEnum.Find OrElse cmbSearchIn.SelectedIndex = SearchIn.FilesOnThePC Then
            ' Find mode, and any search across files on the PC, always runs a full
            ' forward-or-last-direction find.
            TabDetails.MustPerformFullSearch = True
            Find(LastDirection, 0, 1, -1, MatchCheckEnum.FindNextFromF3)
        ElseIf FindMode = FindModeEnum.Filter Then
            TransformOrFilter("Filter Result", MatchCheckEnum.FilterSearchClick)
            ' Set back to Filter so the next click takes the filter path again.
            FindMode = FindModeEnum.Filter
        ElseIf FindMode = FindModeEnum.Replace Then
            ' The position is 1-based: SelectionStart + 1.
            Dim CurrentPosition As Integer = TabDetails.rtbCurrentText.SelectionStart + 1
            ' A replacement happens only when text is selected. The find after it moves to the
            ' next match either way.
            If TabDetails.rtbCurrentText.SelectionLength > 0 Then
                TabDetails.MustPerformFullSearch = True
                Find(Forward, 0, CurrentPosition, TabDetails.rtbCurrentText.SelectionStart + +TabDetails.rtbCurrentText.SelectionLength, MatchCheckEnum.ReplaceButtonClick)
                TabDetails.MustPerformFullSearch = True
                TabDetails.rtbCurrentText.Select(CurrentPosition + TabDetails.rtbCurrentText.SelectionLength, 0)
            End If
            Find(LastDirection, 0, 1, -1, MatchCheckEnum.FindNextFromF3)
        End If
    End Sub

    Private Sub btnFind_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles btnFind.DropDownItemClicked
        TabDetails.MustReloadDefinitions = True

        ' ItemClicked comes before CheckOnClick toggles the item, so Checked still holds the state
        ' being left, and the highlight runs once the item is checked.
        If e.ClickedItem Is mnuHighlightResults Then
            If Not mnuHighlightResults.Checked Then
                ' BeginInvoke delays highlighting until the click has been handled and the item is
                ' checked.
                BeginInvoke(New MethodInvoker(AddressOf HighlightResultsIfNecessary))
            Else
                ' Reloading the text through an empty string makes it plain text, which drops the
                ' highlight formatting (Mono ignores setting Text to itself).
                If TabDetails.IsHighlighted Then
                    Dim S As String = TabDetails.rtbCurrentText.Text
                    TabDetails.rtbCurrentText.Text = ""
                    TabDetails.rtbCurrentText.Text = S
                End If
                TabDetails.IsHighlighted = False
            End If
        End If
    End Sub

    Private Sub mnuFind_Click(sender As Object, e As EventArgs) Handles mnuFind.Click,
                                                                        mnuReplace.Click,
                                                                        mnuFilter.Click
        If sender Is mnuFind Then FindMode = FindModeEnum.Find
        If sender Is mnuReplace Then FindMode = FindModeEnum.Replace
        If sender Is mnuFilter Then FindMode = FindModeEnum.Filter
        ' SearchData row 1 holds the first criteria row, as btnMakeChild also treats row 1 as the
        ' top one.
        If MultiSearch Then TabDetails.SearchData(1).rtbFind.Focus() Else cmbFind.Focus()

    End Sub

    Private Sub cmbFind_GotFocus(sender As Object, e As EventArgs) Handles cmbFind.GotFocus
        ' Focusing the find box puts the caret at the end without selecting the text.
        cmbFind.SelectionStart = cmbFind.Text.Length
        cmbFind.SelectionLength = 0
    End Sub

    Private Sub mnuOptions_Click(sender As Object, e As EventArgs) Handles mnuOptions.Click

        splitAllAndPropertyGrid.Panel2Collapsed = False
        cmbSelectedObject.Items.Clear()
        cmbSelectedObject.Items.Add("General Settings [don't use these yet]")
        cmbSelectedObject.SelectedIndex = 0
        Property_Grid.SelectedObject = GeneralSettings

    End Sub

    Private Sub AddOrToggleGridItem(ByVal Item As String, ByVal Enabled As Boolean)
        Dim I As Integer = gridDefinitions.RowCount - 1

        For J = 0 To gridDefinitions.RowCount - 1
            If InStr(DefinitionList(J), Item) > 0 Then I = J
        Next
        If I = gridDefinitions.RowCount - 1 Then
            UpdateDefinitionGrid(DefinitionList(-1) + vbLf + Item, True)
        End If
        gridDefinitions.Item(grdDef.Enabled, I).Value = Enabled
    End Sub

    Private Sub SetDefaultDefnitions()
    End Sub

    Private Sub mnuHighlightResults_CheckedChanged(sender As Object, e As EventArgs) Handles mnuWholeWord.CheckedChanged, mnuIncrementalSearch.CheckedChanged, mnu_uCalcPatterns.CheckedChanged, mnuHighlightResults.CheckedChanged, mnuCaseSensitive.CheckedChanged
        If Not IsCommandLine Then
            ' After load, each option toggle reopens the Find drop-down and marks definitions for
            ' reload. Command-line runs skip all of this.
            If FormLoaded Then btnFind.ShowDropDown()
            SetDefaultDefnitions()
            TabDetails.MustReloadDefinitions = True
        End If
    End Sub

    Private Sub cmsFiles_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles cmsFiles.ItemClicked

        ' Opens the node's file in a new tab, using the clicked caption as the OpenAs mode.
        CreateNewTab(trvFileList.SelectedNode.Name, e.ClickedItem.Text)


    End Sub

    ''' <summary>
    ''' Rebuilds the Files context menu from the OpenAs captions of the file's type and sets
    ''' CurrentFileType. It returns False for a missing file or an extension not in FileTypes; the
    ''' lookup is upper-cased, so "a.txt" finds ".TXT".
    ''' </summary>
    Private Function SetCurrentFileType(ByVal FileName As String) As Boolean
        Dim Fileinfo As New FileInfo(FileName)
        Dim FileExt As String = UCase(Fileinfo.Extension)

        cmsFiles.Items.Clear()

        If Fileinfo.Exists AndAlso FileTypes.ContainsKey(FileExt) Then
            CurrentFileType = FileTypes.Item(FileExt)
            For Each Caption As String In CurrentFileType.OpenAs.Keys
                cmsFiles.Items.Add(Caption)
            Next
            Return True
        Else
            Return False
        End If

    End Function


    Private Sub cmsFiles_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsFiles.Opening
        ' Cancelling when no file type matches keeps an empty menu from opening.
        e.Cancel = Not SetCurrentFileType(trvFileList.SelectedNode.Name)

    End Sub

    Private Sub progressBar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles progressBar.Click

        btnStatus.Visible = False
        progressBar.Visible = False
        btnStatusVisible = False

    End Sub

    Private Sub btnHighlight_Click(sender As Object, e As EventArgs) Handles btnHighlight.Click

        ' Setting Checked raises the shared CheckedChanged handler, which reopens the drop-down;
        ' HideDropDown then closes it again.
        mnuHighlightResults.Checked = btnHighlight.Checked
        btnFind.HideDropDown()

    End Sub

    ''' <summary>
    ''' Reuses the change handlers of the last criteria row's find and replace boxes so they
    ''' recompute their sizes.
    ''' </summary>
    Public Sub ProportionallyResizeCriteria()
        With TabDetails.SearchData.Item(TabDetails.SearchData.Count - 1)
            SearchCriteria_Changed(.rtbFind, New System.EventArgs)
            SearchCriteria_Changed(.rtbReplace, New System.EventArgs)
        End With
    End Sub

    ''' <summary>
    ''' Size of splitCriteriaAndDefinitions at the last ResizeEnd, used to tell a real resize from a
    ''' move.
    ''' </summary>
    Dim LastHeight As Integer
    Dim LastWidth As Integer
    Dim LastState As System.Windows.Forms.FormWindowState

    Private Sub frmSearch_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        If FormLoaded Then
            ' ResizeEnd also fires after a plain move, so criteria are resized only when the
            ' container's size changed.
            If LastWidth <> splitCriteriaAndDefinitions.Width OrElse _
                LastHeight <> splitCriteriaAndDefinitions.Height Then
                ProportionallyResizeCriteria()
            End If
        End If
        ' Recorded even before FormLoaded, so the first check after load has a baseline to compare
        ' with.
        LastWidth = splitCriteriaAndDefinitions.Width
        LastHeight = splitCriteriaAndDefinitions.Height
        LastState = WindowState
    End Sub


End Class
