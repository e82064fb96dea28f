Partial Class frmSearch
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch))
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Favorites", 4, 4)
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Recent files", 5, 5)
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Files Found", 7, 7)
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("[Up one level]", 3, 3)
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("All files", 0, 0, New System.Windows.Forms.TreeNode() {TreeNode19})
        Me.toolstripFind = New System.Windows.Forms.ToolStrip()
        Me.btnHelp = New System.Windows.Forms.ToolStripButton()
        Me.txtHelpBox = New System.Windows.Forms.ToolStripTextBox()
        Me.btnFileListToggle = New System.Windows.Forms.ToolStripButton()
        Me.btnProperties = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFind = New System.Windows.Forms.ToolStripSplitButton()
        Me.mnuFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHighlightResults = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIncrementalSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCaseSensitive = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWholeWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_uCalcPatterns = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnReplaceAll = New System.Windows.Forms.ToolStripButton()
        Me.cmbFind = New System.Windows.Forms.ToolStripComboBox()
        Me.lblToolStripReplace = New System.Windows.Forms.ToolStripLabel()
        Me.cmbReplace = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblSearchIn = New System.Windows.Forms.ToolStripLabel()
        Me.cmbSearchIn = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnMultiSearchOpen = New System.Windows.Forms.ToolStripButton()
        Me.btnMultiSearchClose = New System.Windows.Forms.ToolStripButton()
        Me.progressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.btnStop = New System.Windows.Forms.ToolStripButton()
        Me.btnStatus = New System.Windows.Forms.ToolStripButton()
        Me.tabAllFiles = New System.Windows.Forms.TabControl()
        Me.ContextMenuStripTab = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuAddFavorite = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuCloseAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuCloseRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuCloseLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuCloseOther = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuSaveAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabTemplate = New System.Windows.Forms.TabPage()
        Me.imageIconList = New System.Windows.Forms.ImageList(Me.components)
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.trvFileList = New System.Windows.Forms.TreeView()
        Me.cmsFiles = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblCreateNewTab = New System.Windows.Forms.Label()
        Me.lblCloseCriteria = New System.Windows.Forms.Label()
        Me.lblInclude = New System.Windows.Forms.Label()
        Me.txtFileMask = New System.Windows.Forms.TextBox()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.status_stripMain = New System.Windows.Forms.StatusStrip()
        Me.btnOptions = New System.Windows.Forms.ToolStripSplitButton()
        Me.ShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.RowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CharacterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectionSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WordWrapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblRow = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblCol = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblPos = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblCharLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblChar = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblCharCode = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSelectionLength = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblWordWrap = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblLineNumbers = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.splitFileAndSearch = New System.Windows.Forms.SplitContainer()
        Me.splitFileNameAndFileList = New System.Windows.Forms.SplitContainer()
        Me.splitFileNameAndFilter = New System.Windows.Forms.SplitContainer()
        Me.btnFileOk = New System.Windows.Forms.Button()
        Me.splitSearchAndTabs = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer2 = New System.Windows.Forms.ToolStripContainer()
        Me.splitCriteriaAndDefinitions = New System.Windows.Forms.SplitContainer()
        Me.tableSearch = New System.Windows.Forms.TableLayoutPanel()
        Me.lblFound = New System.Windows.Forms.Label()
        Me.lblFind = New System.Windows.Forms.Label()
        Me.lblReplace = New System.Windows.Forms.Label()
        Me.lblRowPosition = New System.Windows.Forms.Label()
        Me.gridDefinitions = New System.Windows.Forms.DataGridView()
        Me.DefinitionEnabled = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Define = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Value1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Value2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Property1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Comment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnTransform = New System.Windows.Forms.ToolStripButton()
        Me.btnFilter = New System.Windows.Forms.ToolStripButton()
        Me.btnBatch = New System.Windows.Forms.ToolStripButton()
        Me.btnHighlight = New System.Windows.Forms.ToolStripButton()
        Me.btnShowDefinitions = New System.Windows.Forms.ToolStripButton()
        Me.btnUnChild = New System.Windows.Forms.ToolStripButton()
        Me.btnMakeChild = New System.Windows.Forms.ToolStripButton()
        Me.btnCommonSearch = New System.Windows.Forms.ToolStripButton()
        Me.btnCriteriaOpen = New System.Windows.Forms.ToolStripButton()
        Me.btnCriteriaSave = New System.Windows.Forms.ToolStripButton()
        Me.btnFavorite = New System.Windows.Forms.ToolStripButton()
        Me.btnSettings = New System.Windows.Forms.ToolStripButton()
        Me.lblCriteriaFile = New System.Windows.Forms.ToolStripLabel()
        Me.toolstripNavigate = New System.Windows.Forms.ToolStrip()
        Me.btnFindFirst = New System.Windows.Forms.ToolStripButton()
        Me.btnFindPrevious = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.txtFind_nth = New System.Windows.Forms.ToolStripTextBox()
        Me.lblTotalFound = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFindNext = New System.Windows.Forms.ToolStripButton()
        Me.btnFindLast = New System.Windows.Forms.ToolStripButton()
        Me.chkFindWrap = New System.Windows.Forms.ToolStripButton()
        Me.lblTabHoverX = New System.Windows.Forms.Label()
        Me.lblTabCurrentX = New System.Windows.Forms.Label()
        Me.toolstripRowColEdit = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabelRow = New System.Windows.Forms.ToolStripLabel()
        Me.txtRow = New System.Windows.Forms.ToolStripTextBox()
        Me.lblMaxRow = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabelCol = New System.Windows.Forms.ToolStripLabel()
        Me.txtCol = New System.Windows.Forms.ToolStripTextBox()
        Me.lblMaxColumn = New System.Windows.Forms.ToolStripLabel()
        Me.txtRowColClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabelBytePos = New System.Windows.Forms.ToolStripLabel()
        Me.txtPos = New System.Windows.Forms.ToolStripTextBox()
        Me.lblMaxPos = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabelSelectionLength = New System.Windows.Forms.ToolStripLabel()
        Me.txtSelectionLength = New System.Windows.Forms.ToolStripTextBox()
        Me.splitAllAndPropertyGrid = New System.Windows.Forms.SplitContainer()
        Me.cmbSelectedObject = New System.Windows.Forms.ComboBox()
        Me.Property_Grid = New System.Windows.Forms.PropertyGrid()
        Me.timerTabX = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SaveCriteriaFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.OpenCriteriaFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.timerIncrementalSearch = New System.Windows.Forms.Timer(Me.components)
        Me.timerShowPreview = New System.Windows.Forms.Timer(Me.components)
        Me.toolstripFind.SuspendLayout()
        Me.tabAllFiles.SuspendLayout()
        Me.ContextMenuStripTab.SuspendLayout()
        Me.status_stripMain.SuspendLayout()
        CType(Me.splitFileAndSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitFileAndSearch.Panel1.SuspendLayout()
        Me.splitFileAndSearch.Panel2.SuspendLayout()
        Me.splitFileAndSearch.SuspendLayout()
        CType(Me.splitFileNameAndFileList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitFileNameAndFileList.Panel1.SuspendLayout()
        Me.splitFileNameAndFileList.Panel2.SuspendLayout()
        Me.splitFileNameAndFileList.SuspendLayout()
        CType(Me.splitFileNameAndFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitFileNameAndFilter.Panel1.SuspendLayout()
        Me.splitFileNameAndFilter.Panel2.SuspendLayout()
        Me.splitFileNameAndFilter.SuspendLayout()
        CType(Me.splitSearchAndTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitSearchAndTabs.Panel1.SuspendLayout()
        Me.splitSearchAndTabs.Panel2.SuspendLayout()
        Me.splitSearchAndTabs.SuspendLayout()
        Me.ToolStripContainer2.ContentPanel.SuspendLayout()
        Me.ToolStripContainer2.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer2.SuspendLayout()
        CType(Me.splitCriteriaAndDefinitions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitCriteriaAndDefinitions.Panel1.SuspendLayout()
        Me.splitCriteriaAndDefinitions.Panel2.SuspendLayout()
        Me.splitCriteriaAndDefinitions.SuspendLayout()
        Me.tableSearch.SuspendLayout()
        CType(Me.gridDefinitions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.toolstripNavigate.SuspendLayout()
        Me.toolstripRowColEdit.SuspendLayout()
        CType(Me.splitAllAndPropertyGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitAllAndPropertyGrid.Panel1.SuspendLayout()
        Me.splitAllAndPropertyGrid.Panel2.SuspendLayout()
        Me.splitAllAndPropertyGrid.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'toolstripFind
        '
        Me.toolstripFind.Dock = System.Windows.Forms.DockStyle.None
        Me.toolstripFind.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnHelp, Me.txtHelpBox, Me.btnFileListToggle, Me.btnProperties, Me.ToolStripSeparator2, Me.btnFind, Me.btnReplaceAll, Me.cmbFind, Me.lblToolStripReplace, Me.cmbReplace, Me.ToolStripSeparator6, Me.lblSearchIn, Me.cmbSearchIn, Me.ToolStripSeparator7, Me.btnMultiSearchOpen, Me.btnMultiSearchClose, Me.progressBar, Me.btnStop, Me.btnStatus})
        Me.toolstripFind.Location = New System.Drawing.Point(3, 0)
        Me.toolstripFind.Name = "toolstripFind"
        Me.toolstripFind.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.toolstripFind.Size = New System.Drawing.Size(713, 25)
        Me.toolstripFind.TabIndex = 1
        Me.toolstripFind.Text = "ToolStrip1"
        '
        'btnHelp
        '
        Me.btnHelp.CheckOnClick = True
        Me.btnHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(23, 22)
        Me.btnHelp.Text = "[F1 doesn't work yet] Press F1 for contextual help / Click F1 button to enter key" & _
            "word and get help"
        Me.btnHelp.Visible = False
        '
        'txtHelpBox
        '
        Me.txtHelpBox.Name = "txtHelpBox"
        Me.txtHelpBox.Size = New System.Drawing.Size(200, 25)
        Me.txtHelpBox.Text = "[Note: F1 doesn't work yet]"
        Me.txtHelpBox.Visible = False
        '
        'btnFileListToggle
        '
        Me.btnFileListToggle.CheckOnClick = True
        Me.btnFileListToggle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFileListToggle.Image = CType(resources.GetObject("btnFileListToggle.Image"), System.Drawing.Image)
        Me.btnFileListToggle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFileListToggle.Name = "btnFileListToggle"
        Me.btnFileListToggle.Size = New System.Drawing.Size(23, 22)
        Me.btnFileListToggle.Text = "Select a file or folder (click to toggle file view)"
        '
        'btnProperties
        '
        Me.btnProperties.CheckOnClick = True
        Me.btnProperties.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnProperties.Image = CType(resources.GetObject("btnProperties.Image"), System.Drawing.Image)
        Me.btnProperties.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProperties.Name = "btnProperties"
        Me.btnProperties.Size = New System.Drawing.Size(23, 22)
        Me.btnProperties.Text = "Settings / Options / Properties"
        Me.btnProperties.ToolTipText = "Properties"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnFind
        '
        Me.btnFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFind.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFind, Me.mnuReplace, Me.mnuFilter, Me.ToolStripSeparator1, Me.mnuHighlightResults, Me.mnuIncrementalSearch, Me.mnuCaseSensitive, Me.mnuWholeWord, Me.mnu_uCalcPatterns, Me.ToolStripSeparator10, Me.mnuOptions})
        Me.btnFind.Image = CType(resources.GetObject("btnFind.Image"), System.Drawing.Image)
        Me.btnFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(49, 22)
        Me.btnFind.Text = "&Find:"
        '
        'mnuFind
        '
        Me.mnuFind.Name = "mnuFind"
        Me.mnuFind.ShortcutKeyDisplayString = "Ctrl+F"
        Me.mnuFind.Size = New System.Drawing.Size(210, 22)
        Me.mnuFind.Text = "&Find"
        '
        'mnuReplace
        '
        Me.mnuReplace.Name = "mnuReplace"
        Me.mnuReplace.ShortcutKeyDisplayString = "Ctrl+R or Ctrl+H"
        Me.mnuReplace.Size = New System.Drawing.Size(210, 22)
        Me.mnuReplace.Text = "&Replace"
        '
        'mnuFilter
        '
        Me.mnuFilter.Name = "mnuFilter"
        Me.mnuFilter.ShortcutKeyDisplayString = "Ctrl-I"
        Me.mnuFilter.Size = New System.Drawing.Size(210, 22)
        Me.mnuFilter.Text = "F&ilter"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(207, 6)
        '
        'mnuHighlightResults
        '
        Me.mnuHighlightResults.Checked = True
        Me.mnuHighlightResults.CheckOnClick = True
        Me.mnuHighlightResults.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuHighlightResults.Name = "mnuHighlightResults"
        Me.mnuHighlightResults.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuHighlightResults.Size = New System.Drawing.Size(210, 22)
        Me.mnuHighlightResults.Text = "&Highlight results"
        Me.mnuHighlightResults.ToolTipText = "Highlights all results after performing a search"
        '
        'mnuIncrementalSearch
        '
        Me.mnuIncrementalSearch.CheckOnClick = True
        Me.mnuIncrementalSearch.Name = "mnuIncrementalSearch"
        Me.mnuIncrementalSearch.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.mnuIncrementalSearch.Size = New System.Drawing.Size(210, 22)
        Me.mnuIncrementalSearch.Text = "&Search as you type"
        Me.mnuIncrementalSearch.ToolTipText = "Highlights results in real-time as you type." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Also known by such names as: ""instant se" & _
            "arch"", ""find as you type"", ""search as you type"", ""incremental search"", or ""increme" & _
            "ntal find""."
        '
        'mnuCaseSensitive
        '
        Me.mnuCaseSensitive.CheckOnClick = True
        Me.mnuCaseSensitive.Name = "mnuCaseSensitive"
        Me.mnuCaseSensitive.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuCaseSensitive.Size = New System.Drawing.Size(210, 22)
        Me.mnuCaseSensitive.Text = "&Case sensitive"
        Me.mnuCaseSensitive.ToolTipText = "Matches only results that have the exact same letter casing (upper case/lower cas" & _
            "e)."
        '
        'mnuWholeWord
        '
        Me.mnuWholeWord.CheckOnClick = True
        Me.mnuWholeWord.Name = "mnuWholeWord"
        Me.mnuWholeWord.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.mnuWholeWord.Size = New System.Drawing.Size(210, 22)
        Me.mnuWholeWord.Text = "&Whole word"
        Me.mnuWholeWord.ToolTipText = resources.GetString("mnuWholeWord.ToolTipText")
        '
        'mnu_uCalcPatterns
        '
        Me.mnu_uCalcPatterns.CheckOnClick = True
        Me.mnu_uCalcPatterns.Name = "mnu_uCalcPatterns"
        Me.mnu_uCalcPatterns.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.mnu_uCalcPatterns.Size = New System.Drawing.Size(210, 22)
        Me.mnu_uCalcPatterns.Text = "Use &solsaTix patterns"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(207, 6)
        '
        'mnuOptions
        '
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuOptions.Size = New System.Drawing.Size(210, 22)
        Me.mnuOptions.Text = "&Options"
        Me.mnuOptions.ToolTipText = "Change options in the panel on the right."
        '
        'btnReplaceAll
        '
        Me.btnReplaceAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnReplaceAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReplaceAll.Name = "btnReplaceAll"
        Me.btnReplaceAll.Size = New System.Drawing.Size(25, 22)
        Me.btnReplaceAll.Text = "All"
        Me.btnReplaceAll.ToolTipText = "Replace all matches."
        Me.btnReplaceAll.Visible = False
        '
        'cmbFind
        '
        Me.cmbFind.AutoSize = False
        Me.cmbFind.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbFind.Name = "cmbFind"
        Me.cmbFind.Size = New System.Drawing.Size(150, 23)
        '
        'lblToolStripReplace
        '
        Me.lblToolStripReplace.Name = "lblToolStripReplace"
        Me.lblToolStripReplace.Size = New System.Drawing.Size(77, 22)
        Me.lblToolStripReplace.Text = "Replace with:"
        '
        'cmbReplace
        '
        Me.cmbReplace.AutoSize = False
        Me.cmbReplace.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbReplace.Name = "cmbReplace"
        Me.cmbReplace.Size = New System.Drawing.Size(150, 23)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'lblSearchIn
        '
        Me.lblSearchIn.Name = "lblSearchIn"
        Me.lblSearchIn.Size = New System.Drawing.Size(61, 22)
        Me.lblSearchIn.Text = "Search in: "
        '
        'cmbSearchIn
        '
        Me.cmbSearchIn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSearchIn.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbSearchIn.Items.AddRange(New Object() {"Highlighted text", "Current file", "All open files", "Files on the PC"})
        Me.cmbSearchIn.Name = "cmbSearchIn"
        Me.cmbSearchIn.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'btnMultiSearchOpen
        '
        Me.btnMultiSearchOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMultiSearchOpen.Image = CType(resources.GetObject("btnMultiSearchOpen.Image"), System.Drawing.Image)
        Me.btnMultiSearchOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMultiSearchOpen.Name = "btnMultiSearchOpen"
        Me.btnMultiSearchOpen.Size = New System.Drawing.Size(23, 22)
        Me.btnMultiSearchOpen.Text = "Open multi-search panel"
        '
        'btnMultiSearchClose
        '
        Me.btnMultiSearchClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMultiSearchClose.Image = CType(resources.GetObject("btnMultiSearchClose.Image"), System.Drawing.Image)
        Me.btnMultiSearchClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMultiSearchClose.Name = "btnMultiSearchClose"
        Me.btnMultiSearchClose.Size = New System.Drawing.Size(23, 22)
        Me.btnMultiSearchClose.Text = "Close multi-search panel"
        Me.btnMultiSearchClose.Visible = False
        '
        'progressBar
        '
        Me.progressBar.AutoToolTip = True
        Me.progressBar.Name = "progressBar"
        Me.progressBar.Size = New System.Drawing.Size(100, 22)
        Me.progressBar.ToolTipText = "Progress bar"
        Me.progressBar.Visible = False
        '
        'btnStop
        '
        Me.btnStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStop.Image = CType(resources.GetObject("btnStop.Image"), System.Drawing.Image)
        Me.btnStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(23, 22)
        Me.btnStop.ToolTipText = "Stops the current operation if it's taking too long"
        Me.btnStop.Visible = False
        '
        'btnStatus
        '
        Me.btnStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnStatus.Image = CType(resources.GetObject("btnStatus.Image"), System.Drawing.Image)
        Me.btnStatus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStatus.Name = "btnStatus"
        Me.btnStatus.Size = New System.Drawing.Size(33, 22)
        Me.btnStatus.Text = "Text"
        Me.btnStatus.Visible = False
        '
        'tabAllFiles
        '
        Me.tabAllFiles.ContextMenuStrip = Me.ContextMenuStripTab
        Me.tabAllFiles.Controls.Add(Me.tabTemplate)
        Me.tabAllFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabAllFiles.ImageList = Me.imageIconList
        Me.tabAllFiles.Location = New System.Drawing.Point(0, 0)
        Me.tabAllFiles.Name = "tabAllFiles"
        Me.tabAllFiles.SelectedIndex = 0
        Me.tabAllFiles.ShowToolTips = True
        Me.tabAllFiles.Size = New System.Drawing.Size(663, 398)
        Me.tabAllFiles.TabIndex = 2
        '
        'ContextMenuStripTab
        '
        Me.ContextMenuStripTab.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuAddFavorite, Me.ToolStripSeparator9, Me.ToolStripMenuClose, Me.ToolStripMenuCloseAll, Me.ToolStripMenuCloseRight, Me.ToolStripMenuCloseLeft, Me.ToolStripMenuCloseOther, Me.ToolStripSeparator4, Me.ToolStripMenuItem1, Me.ToolStripSeparator5, Me.ToolStripMenuSave, Me.ToolStripMenuSaveAll})
        Me.ContextMenuStripTab.Name = "ContextMenuStripTab"
        Me.ContextMenuStripTab.Size = New System.Drawing.Size(204, 220)
        '
        'ToolStripMenuAddFavorite
        '
        Me.ToolStripMenuAddFavorite.Enabled = False
        Me.ToolStripMenuAddFavorite.Name = "ToolStripMenuAddFavorite"
        Me.ToolStripMenuAddFavorite.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuAddFavorite.Text = "Add to favorites"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(200, 6)
        '
        'ToolStripMenuClose
        '
        Me.ToolStripMenuClose.Name = "ToolStripMenuClose"
        Me.ToolStripMenuClose.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuClose.Text = "Close this tab"
        '
        'ToolStripMenuCloseAll
        '
        Me.ToolStripMenuCloseAll.Name = "ToolStripMenuCloseAll"
        Me.ToolStripMenuCloseAll.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuCloseAll.Text = "Close all tabs"
        '
        'ToolStripMenuCloseRight
        '
        Me.ToolStripMenuCloseRight.Name = "ToolStripMenuCloseRight"
        Me.ToolStripMenuCloseRight.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuCloseRight.Text = "Close tabs on the right"
        Me.ToolStripMenuCloseRight.ToolTipText = "Close all tabs to the right of this tab"
        '
        'ToolStripMenuCloseLeft
        '
        Me.ToolStripMenuCloseLeft.Name = "ToolStripMenuCloseLeft"
        Me.ToolStripMenuCloseLeft.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuCloseLeft.Text = "Close tabs on the left"
        Me.ToolStripMenuCloseLeft.ToolTipText = "Close all tabs to the left of this tab"
        '
        'ToolStripMenuCloseOther
        '
        Me.ToolStripMenuCloseOther.Name = "ToolStripMenuCloseOther"
        Me.ToolStripMenuCloseOther.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuCloseOther.Text = "Close all other tabs"
        Me.ToolStripMenuCloseOther.ToolTipText = "Close all other tabs except this one"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(200, 6)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Enabled = False
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem1.Text = "Re-open unmodified file"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(200, 6)
        '
        'ToolStripMenuSave
        '
        Me.ToolStripMenuSave.Enabled = False
        Me.ToolStripMenuSave.Name = "ToolStripMenuSave"
        Me.ToolStripMenuSave.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuSave.Text = "Save this file"
        '
        'ToolStripMenuSaveAll
        '
        Me.ToolStripMenuSaveAll.Enabled = False
        Me.ToolStripMenuSaveAll.Name = "ToolStripMenuSaveAll"
        Me.ToolStripMenuSaveAll.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuSaveAll.Text = "Save all"
        '
        'tabTemplate
        '
        Me.tabTemplate.Location = New System.Drawing.Point(4, 23)
        Me.tabTemplate.Name = "tabTemplate"
        Me.tabTemplate.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTemplate.Size = New System.Drawing.Size(655, 371)
        Me.tabTemplate.TabIndex = 1
        Me.tabTemplate.ToolTipText = "Open a blank new file"
        Me.tabTemplate.UseVisualStyleBackColor = True
        '
        'imageIconList
        '
        Me.imageIconList.ImageStream = CType(resources.GetObject("imageIconList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageIconList.TransparentColor = System.Drawing.Color.Transparent
        Me.imageIconList.Images.SetKeyName(0, "Folder_16x16.png")
        Me.imageIconList.Images.SetKeyName(1, "Generic_Document.png")
        Me.imageIconList.Images.SetKeyName(2, "NewDocumentHS.png")
        Me.imageIconList.Images.SetKeyName(3, "GoToParentFolderHS.png")
        Me.imageIconList.Images.SetKeyName(4, "FavoriteStar_16x16.png")
        Me.imageIconList.Images.SetKeyName(5, "History.png")
        Me.imageIconList.Images.SetKeyName(6, "search_glyph.png")
        Me.imageIconList.Images.SetKeyName(7, "Find_VS.png")
        Me.imageIconList.Images.SetKeyName(8, "FindHS.png")
        Me.imageIconList.Images.SetKeyName(9, "saveHS.png")
        Me.imageIconList.Images.SetKeyName(10, "Exclude")
        Me.imageIconList.Images.SetKeyName(11, "Include")
        Me.imageIconList.Images.SetKeyName(12, "Drive.png")
        Me.imageIconList.Images.SetKeyName(13, "Collapse")
        Me.imageIconList.Images.SetKeyName(14, "Expand")
        '
        'txtPath
        '
        Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtPath.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.txtPath.Location = New System.Drawing.Point(3, 5)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(50, 20)
        Me.txtPath.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtPath, "Enter the name of a directory to make it the current one;" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "or enter the name of a file to load.")
        '
        'trvFileList
        '
        Me.trvFileList.AllowDrop = True
        Me.trvFileList.ContextMenuStrip = Me.cmsFiles
        Me.trvFileList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvFileList.ImageIndex = 0
        Me.trvFileList.ImageList = Me.imageIconList
        Me.trvFileList.Location = New System.Drawing.Point(0, 0)
        Me.trvFileList.Name = "trvFileList"
        TreeNode16.BackColor = System.Drawing.Color.Transparent
        TreeNode16.ImageIndex = 4
        TreeNode16.Name = "Favorites"
        TreeNode16.SelectedImageIndex = 4
        TreeNode16.Tag = "Fixed"
        TreeNode16.Text = "Favorites"
        TreeNode17.ImageIndex = 5
        TreeNode17.Name = "RecentFiles"
        TreeNode17.SelectedImageIndex = 5
        TreeNode17.Tag = "Fixed"
        TreeNode17.Text = "Recent files"
        TreeNode18.ImageIndex = 7
        TreeNode18.Name = "FilesFound"
        TreeNode18.SelectedImageIndex = 7
        TreeNode18.Tag = "Fixed"
        TreeNode18.Text = "Files Found"
        TreeNode19.ImageIndex = 3
        TreeNode19.Name = "UpOneLevel"
        TreeNode19.SelectedImageIndex = 3
        TreeNode19.Text = "[Up one level]"
        TreeNode19.ToolTipText = "Go up one level to the parent of this directory"
        TreeNode20.ImageIndex = 0
        TreeNode20.Name = "AllFiles"
        TreeNode20.SelectedImageIndex = 0
        TreeNode20.Tag = "LocalDrive"
        TreeNode20.Text = "All files"
        Me.trvFileList.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode16, TreeNode17, TreeNode18, TreeNode20})
        Me.trvFileList.SelectedImageIndex = 0
        Me.trvFileList.ShowNodeToolTips = True
        Me.trvFileList.Size = New System.Drawing.Size(229, 574)
        Me.trvFileList.TabIndex = 4
        '
        'cmsFiles
        '
        Me.cmsFiles.Name = "cmsFiles"
        Me.cmsFiles.Size = New System.Drawing.Size(61, 4)
        '
        'lblCreateNewTab
        '
        Me.lblCreateNewTab.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblCreateNewTab.Image = CType(resources.GetObject("lblCreateNewTab.Image"), System.Drawing.Image)
        Me.lblCreateNewTab.Location = New System.Drawing.Point(110, 5)
        Me.lblCreateNewTab.Name = "lblCreateNewTab"
        Me.lblCreateNewTab.Size = New System.Drawing.Size(18, 15)
        Me.lblCreateNewTab.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.lblCreateNewTab, "Open a new blank file")
        '
        'lblCloseCriteria
        '
        Me.lblCloseCriteria.AutoSize = True
        Me.lblCloseCriteria.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblCloseCriteria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCloseCriteria.Location = New System.Drawing.Point(264, 0)
        Me.lblCloseCriteria.Name = "lblCloseCriteria"
        Me.lblCloseCriteria.Size = New System.Drawing.Size(13, 13)
        Me.lblCloseCriteria.TabIndex = 11
        Me.lblCloseCriteria.Text = "x"
        Me.ToolTip1.SetToolTip(Me.lblCloseCriteria, "Click here to remove all current criteria")
        '
        'lblInclude
        '
        Me.lblInclude.AutoSize = True
        Me.lblInclude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInclude.ImageList = Me.imageIconList
        Me.lblInclude.Location = New System.Drawing.Point(230, 0)
        Me.lblInclude.Name = "lblInclude"
        Me.lblInclude.Size = New System.Drawing.Size(28, 13)
        Me.lblInclude.TabIndex = 10
        Me.lblInclude.Text = "Incl"
        Me.ToolTip1.SetToolTip(Me.lblInclude, "Include or exclude a criteria")
        '
        'txtFileMask
        '
        Me.txtFileMask.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileMask.Location = New System.Drawing.Point(0, 5)
        Me.txtFileMask.Name = "txtFileMask"
        Me.txtFileMask.Size = New System.Drawing.Size(51, 20)
        Me.txtFileMask.TabIndex = 7
        Me.txtFileMask.Text = "*.*"
        Me.ToolTip1.SetToolTip(Me.txtFileMask, "Files patterns; for more than one pattern, separate them with semi-colons.")
        '
        'lblColor
        '
        Me.lblColor.AllowDrop = True
        Me.lblColor.AutoSize = True
        Me.lblColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColor.Location = New System.Drawing.Point(140, 0)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(36, 13)
        Me.lblColor.TabIndex = 8
        Me.lblColor.Text = "Color"
        Me.ToolTip1.SetToolTip(Me.lblColor, "Double click this color label to apply color increments to existing criteria belo" & _
                "w")
        '
        'status_stripMain
        '
        Me.status_stripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOptions, Me.lblRow, Me.lblCol, Me.lblPos, Me.lblCharLabel, Me.lblChar, Me.lblCharCode, Me.lblSelectionLength, Me.lblWordWrap, Me.lblLineNumbers, Me.ToolStripStatusLabel1})
        Me.status_stripMain.Location = New System.Drawing.Point(0, 599)
        Me.status_stripMain.Name = "status_stripMain"
        Me.status_stripMain.ShowItemToolTips = True
        Me.status_stripMain.Size = New System.Drawing.Size(1142, 25)
        Me.status_stripMain.TabIndex = 7
        Me.status_stripMain.Text = "StatusStrip1"
        '
        'btnOptions
        '
        Me.btnOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowToolStripMenuItem, Me.ToolStripSeparator11, Me.RowToolStripMenuItem, Me.ColToolStripMenuItem, Me.PosToolStripMenuItem, Me.CharacterToolStripMenuItem, Me.SelectionSizeToolStripMenuItem, Me.WordWrapToolStripMenuItem})
        Me.btnOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Size = New System.Drawing.Size(85, 23)
        Me.btnOptions.Text = "[Status/log]"
        Me.btnOptions.ToolTipText = "Click to see the log; use the dropdown to select which status items to show"
        '
        'ShowToolStripMenuItem
        '
        Me.ShowToolStripMenuItem.Checked = True
        Me.ShowToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ShowToolStripMenuItem.Name = "ShowToolStripMenuItem"
        Me.ShowToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ShowToolStripMenuItem.Text = "Show all"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(151, 6)
        '
        'RowToolStripMenuItem
        '
        Me.RowToolStripMenuItem.Checked = True
        Me.RowToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RowToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.RowToolStripMenuItem.Name = "RowToolStripMenuItem"
        Me.RowToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.RowToolStripMenuItem.Text = "Row"
        '
        'ColToolStripMenuItem
        '
        Me.ColToolStripMenuItem.Checked = True
        Me.ColToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ColToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ColToolStripMenuItem.Name = "ColToolStripMenuItem"
        Me.ColToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ColToolStripMenuItem.Text = "Column"
        '
        'PosToolStripMenuItem
        '
        Me.PosToolStripMenuItem.Checked = True
        Me.PosToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PosToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.PosToolStripMenuItem.Name = "PosToolStripMenuItem"
        Me.PosToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.PosToolStripMenuItem.Text = "Position"
        '
        'CharacterToolStripMenuItem
        '
        Me.CharacterToolStripMenuItem.Checked = True
        Me.CharacterToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CharacterToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CharacterToolStripMenuItem.Name = "CharacterToolStripMenuItem"
        Me.CharacterToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.CharacterToolStripMenuItem.Text = "Character code"
        '
        'SelectionSizeToolStripMenuItem
        '
        Me.SelectionSizeToolStripMenuItem.Checked = True
        Me.SelectionSizeToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SelectionSizeToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.SelectionSizeToolStripMenuItem.Name = "SelectionSizeToolStripMenuItem"
        Me.SelectionSizeToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.SelectionSizeToolStripMenuItem.Text = "Selection size"
        '
        'WordWrapToolStripMenuItem
        '
        Me.WordWrapToolStripMenuItem.Checked = True
        Me.WordWrapToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.WordWrapToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.WordWrapToolStripMenuItem.Name = "WordWrapToolStripMenuItem"
        Me.WordWrapToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.WordWrapToolStripMenuItem.Text = "Word wrap"
        '
        'lblRow
        '
        Me.lblRow.Name = "lblRow"
        Me.lblRow.Size = New System.Drawing.Size(42, 20)
        Me.lblRow.Text = "Row: 1"
        Me.lblRow.ToolTipText = "Click to jump to a different row"
        '
        'lblCol
        '
        Me.lblCol.Name = "lblCol"
        Me.lblCol.Size = New System.Drawing.Size(46, 20)
        Me.lblCol.Text = "   Col: 1"
        Me.lblCol.ToolTipText = "Click to jump to a different column"
        '
        'lblPos
        '
        Me.lblPos.Name = "lblPos"
        Me.lblPos.Size = New System.Drawing.Size(47, 20)
        Me.lblPos.Text = "   Pos: 1"
        Me.lblPos.ToolTipText = "Byte position within document; note that New Line counts as one character instead" & _
            " of two."
        '
        'lblCharLabel
        '
        Me.lblCharLabel.Name = "lblCharLabel"
        Me.lblCharLabel.Size = New System.Drawing.Size(44, 20)
        Me.lblCharLabel.Text = "   Char:"
        '
        'lblChar
        '
        Me.lblChar.Name = "lblChar"
        Me.lblChar.Size = New System.Drawing.Size(16, 20)
        Me.lblChar.Text = "..."
        '
        'lblCharCode
        '
        Me.lblCharCode.Name = "lblCharCode"
        Me.lblCharCode.Size = New System.Drawing.Size(16, 20)
        Me.lblCharCode.Text = "..."
        '
        'lblSelectionLength
        '
        Me.lblSelectionLength.Name = "lblSelectionLength"
        Me.lblSelectionLength.Size = New System.Drawing.Size(56, 20)
        Me.lblSelectionLength.Text = "   Sel size:"
        Me.lblSelectionLength.ToolTipText = "Selection length"
        '
        'lblWordWrap
        '
        Me.lblWordWrap.Name = "lblWordWrap"
        Me.lblWordWrap.Size = New System.Drawing.Size(67, 20)
        Me.lblWordWrap.Text = "   Wrap: Off"
        Me.lblWordWrap.ToolTipText = "Click to toggle word wrap"
        '
        'lblLineNumbers
        '
        Me.lblLineNumbers.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.lblLineNumbers.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.lblLineNumbers.Image = CType(resources.GetObject("lblLineNumbers.Image"), System.Drawing.Image)
        Me.lblLineNumbers.Name = "lblLineNumbers"
        Me.lblLineNumbers.Size = New System.Drawing.Size(20, 20)
        Me.lblLineNumbers.ToolTipText = "Show or hide line numbers"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripStatusLabel1.Image = CType(resources.GetObject("ToolStripStatusLabel1.Image"), System.Drawing.Image)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(16, 20)
        Me.ToolStripStatusLabel1.ToolTipText = "Show or hide ruler"
        '
        'splitFileAndSearch
        '
        Me.splitFileAndSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitFileAndSearch.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitFileAndSearch.Location = New System.Drawing.Point(0, 0)
        Me.splitFileAndSearch.Name = "splitFileAndSearch"
        '
        'splitFileAndSearch.Panel1
        '
        Me.splitFileAndSearch.Panel1.Controls.Add(Me.splitFileNameAndFileList)
        Me.splitFileAndSearch.Panel1MinSize = 150
        '
        'splitFileAndSearch.Panel2
        '
        Me.splitFileAndSearch.Panel2.Controls.Add(Me.splitSearchAndTabs)
        Me.splitFileAndSearch.Size = New System.Drawing.Size(900, 574)
        Me.splitFileAndSearch.SplitterDistance = 229
        Me.splitFileAndSearch.TabIndex = 8
        '
        'splitFileNameAndFileList
        '
        Me.splitFileNameAndFileList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitFileNameAndFileList.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitFileNameAndFileList.IsSplitterFixed = True
        Me.splitFileNameAndFileList.Location = New System.Drawing.Point(0, 0)
        Me.splitFileNameAndFileList.Name = "splitFileNameAndFileList"
        Me.splitFileNameAndFileList.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitFileNameAndFileList.Panel1
        '
        Me.splitFileNameAndFileList.Panel1.Controls.Add(Me.splitFileNameAndFilter)
        Me.splitFileNameAndFileList.Panel1Collapsed = True
        '
        'splitFileNameAndFileList.Panel2
        '
        Me.splitFileNameAndFileList.Panel2.Controls.Add(Me.trvFileList)
        Me.splitFileNameAndFileList.Size = New System.Drawing.Size(229, 574)
        Me.splitFileNameAndFileList.SplitterDistance = 25
        Me.splitFileNameAndFileList.SplitterWidth = 1
        Me.splitFileNameAndFileList.TabIndex = 7
        '
        'splitFileNameAndFilter
        '
        Me.splitFileNameAndFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitFileNameAndFilter.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitFileNameAndFilter.Location = New System.Drawing.Point(0, 0)
        Me.splitFileNameAndFilter.Name = "splitFileNameAndFilter"
        '
        'splitFileNameAndFilter.Panel1
        '
        Me.splitFileNameAndFilter.Panel1.Controls.Add(Me.txtPath)
        '
        'splitFileNameAndFilter.Panel2
        '
        Me.splitFileNameAndFilter.Panel2.Controls.Add(Me.btnFileOk)
        Me.splitFileNameAndFilter.Panel2.Controls.Add(Me.txtFileMask)
        Me.splitFileNameAndFilter.Size = New System.Drawing.Size(150, 25)
        Me.splitFileNameAndFilter.SplitterDistance = 56
        Me.splitFileNameAndFilter.TabIndex = 2
        '
        'btnFileOk
        '
        Me.btnFileOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFileOk.AutoSize = True
        Me.btnFileOk.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnFileOk.Location = New System.Drawing.Point(56, 2)
        Me.btnFileOk.Name = "btnFileOk"
        Me.btnFileOk.Size = New System.Drawing.Size(31, 23)
        Me.btnFileOk.TabIndex = 8
        Me.btnFileOk.Text = "Ok"
        Me.btnFileOk.UseVisualStyleBackColor = True
        '
        'splitSearchAndTabs
        '
        Me.splitSearchAndTabs.AllowDrop = True
        Me.splitSearchAndTabs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.splitSearchAndTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitSearchAndTabs.Location = New System.Drawing.Point(0, 0)
        Me.splitSearchAndTabs.Name = "splitSearchAndTabs"
        Me.splitSearchAndTabs.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitSearchAndTabs.Panel1
        '
        Me.splitSearchAndTabs.Panel1.AutoScroll = True
        Me.splitSearchAndTabs.Panel1.Controls.Add(Me.ToolStripContainer2)
        '
        'splitSearchAndTabs.Panel2
        '
        Me.splitSearchAndTabs.Panel2.Controls.Add(Me.lblTabHoverX)
        Me.splitSearchAndTabs.Panel2.Controls.Add(Me.lblCreateNewTab)
        Me.splitSearchAndTabs.Panel2.Controls.Add(Me.lblTabCurrentX)
        Me.splitSearchAndTabs.Panel2.Controls.Add(Me.tabAllFiles)
        Me.splitSearchAndTabs.Size = New System.Drawing.Size(667, 574)
        Me.splitSearchAndTabs.SplitterDistance = 171
        Me.splitSearchAndTabs.SplitterWidth = 1
        Me.splitSearchAndTabs.TabIndex = 3
        '
        'ToolStripContainer2
        '
        '
        'ToolStripContainer2.ContentPanel
        '
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.splitCriteriaAndDefinitions)
        Me.ToolStripContainer2.ContentPanel.Size = New System.Drawing.Size(663, 117)
        Me.ToolStripContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer2.Name = "ToolStripContainer2"
        Me.ToolStripContainer2.Size = New System.Drawing.Size(663, 167)
        Me.ToolStripContainer2.TabIndex = 2
        Me.ToolStripContainer2.Text = "ToolStripContainer2"
        '
        'ToolStripContainer2.TopToolStripPanel
        '
        Me.ToolStripContainer2.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        Me.ToolStripContainer2.TopToolStripPanel.Controls.Add(Me.toolstripNavigate)
        '
        'splitCriteriaAndDefinitions
        '
        Me.splitCriteriaAndDefinitions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitCriteriaAndDefinitions.Location = New System.Drawing.Point(0, 0)
        Me.splitCriteriaAndDefinitions.Name = "splitCriteriaAndDefinitions"
        '
        'splitCriteriaAndDefinitions.Panel1
        '
        Me.splitCriteriaAndDefinitions.Panel1.Controls.Add(Me.tableSearch)
        '
        'splitCriteriaAndDefinitions.Panel2
        '
        Me.splitCriteriaAndDefinitions.Panel2.Controls.Add(Me.lblRowPosition)
        Me.splitCriteriaAndDefinitions.Panel2.Controls.Add(Me.gridDefinitions)
        Me.splitCriteriaAndDefinitions.Size = New System.Drawing.Size(663, 117)
        Me.splitCriteriaAndDefinitions.SplitterDistance = 212
        Me.splitCriteriaAndDefinitions.TabIndex = 2
        '
        'tableSearch
        '
        Me.tableSearch.AllowDrop = True
        Me.tableSearch.AutoScroll = True
        Me.tableSearch.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tableSearch.ColumnCount = 8
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tableSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tableSearch.Controls.Add(Me.lblCloseCriteria, 7, 0)
        Me.tableSearch.Controls.Add(Me.lblInclude, 6, 0)
        Me.tableSearch.Controls.Add(Me.lblFound, 5, 0)
        Me.tableSearch.Controls.Add(Me.lblColor, 4, 0)
        Me.tableSearch.Controls.Add(Me.lblFind, 2, 0)
        Me.tableSearch.Controls.Add(Me.lblReplace, 3, 0)
        Me.tableSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableSearch.Location = New System.Drawing.Point(0, 0)
        Me.tableSearch.Name = "tableSearch"
        Me.tableSearch.RowCount = 2
        Me.tableSearch.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tableSearch.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tableSearch.Size = New System.Drawing.Size(212, 117)
        Me.tableSearch.TabIndex = 1
        '
        'lblFound
        '
        Me.lblFound.AllowDrop = True
        Me.lblFound.AutoSize = True
        Me.lblFound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFound.Location = New System.Drawing.Point(182, 0)
        Me.lblFound.Name = "lblFound"
        Me.lblFound.Size = New System.Drawing.Size(42, 13)
        Me.lblFound.TabIndex = 9
        Me.lblFound.Text = "Found"
        '
        'lblFind
        '
        Me.lblFind.AutoSize = True
        Me.lblFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFind.Location = New System.Drawing.Point(43, 0)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(31, 13)
        Me.lblFind.TabIndex = 5
        Me.lblFind.Text = "Find"
        '
        'lblReplace
        '
        Me.lblReplace.AutoSize = True
        Me.lblReplace.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReplace.Location = New System.Drawing.Point(80, 0)
        Me.lblReplace.Name = "lblReplace"
        Me.lblReplace.Size = New System.Drawing.Size(54, 13)
        Me.lblReplace.TabIndex = 6
        Me.lblReplace.Text = "Replace"
        '
        'lblRowPosition
        '
        Me.lblRowPosition.AutoSize = True
        Me.lblRowPosition.Location = New System.Drawing.Point(130, 80)
        Me.lblRowPosition.Name = "lblRowPosition"
        Me.lblRowPosition.Size = New System.Drawing.Size(68, 13)
        Me.lblRowPosition.TabIndex = 1
        Me.lblRowPosition.Text = "Row position"
        '
        'gridDefinitions
        '
        Me.gridDefinitions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridDefinitions.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DefinitionEnabled, Me.Define, Me.Value1, Me.Value2, Me.Property1, Me.Comment})
        Me.gridDefinitions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridDefinitions.Location = New System.Drawing.Point(0, 0)
        Me.gridDefinitions.Name = "gridDefinitions"
        Me.gridDefinitions.Size = New System.Drawing.Size(447, 117)
        Me.gridDefinitions.TabIndex = 0
        '
        'DefinitionEnabled
        '
        Me.DefinitionEnabled.HeaderText = ""
        Me.DefinitionEnabled.Name = "DefinitionEnabled"
        Me.DefinitionEnabled.Width = 20
        '
        'Define
        '
        Me.Define.HeaderText = "Define"
        Me.Define.Items.AddRange(New Object() {"", "Begin", "DefSpace", "End", "EvalSpace", "Execute", "ExitFile", "Find", "If", "Include", "Inline", "Replace", "RunFile", "Syntax", "SyntaxArg", "SyntaxArgL", "SyntaxArgR", "Token", "Var", "Func"})
        Me.Define.Name = "Define"
        Me.Define.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Value1
        '
        Me.Value1.HeaderText = "Value1"
        Me.Value1.Name = "Value1"
        Me.Value1.Width = 140
        '
        'Value2
        '
        Me.Value2.HeaderText = "Value2"
        Me.Value2.Name = "Value2"
        Me.Value2.Width = 140
        '
        'Property1
        '
        Me.Property1.HeaderText = "Property"
        Me.Property1.Items.AddRange(New Object() {"", "AlphaNumeric", "ArgSeparator", "CodeBlock", "CodeBlockMatch", "EvalInsert", "ExpandInsert", "MemberAccess", "QuotedText", "StatementSep", "WhiteSpace", "CurrentThread", "EvalDuringParse", "TempDef", "LocalVar", "StaticVar", "DefineNow", "FileInclude", "Function", "Operator", "Variable", "Syntax", "Literal", "Symbol", "Reducible", "Lock", "Infix", "Prefix", "Postfix"})
        Me.Property1.Name = "Property1"
        Me.Property1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Property1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Comment
        '
        Me.Comment.HeaderText = "Comment"
        Me.Comment.Name = "Comment"
        Me.Comment.Width = 150
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnTransform, Me.btnFilter, Me.btnBatch, Me.btnHighlight, Me.btnShowDefinitions, Me.btnUnChild, Me.btnMakeChild, Me.btnCommonSearch, Me.btnCriteriaOpen, Me.btnCriteriaSave, Me.btnFavorite, Me.btnSettings, Me.lblCriteriaFile})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(517, 25)
        Me.ToolStrip1.TabIndex = 0
        '
        'btnTransform
        '
        Me.btnTransform.BackColor = System.Drawing.Color.LightGreen
        Me.btnTransform.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnTransform.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTransform.Name = "btnTransform"
        Me.btnTransform.Size = New System.Drawing.Size(66, 22)
        Me.btnTransform.Text = "Transform"
        Me.btnTransform.ToolTipText = "Click this to transform the text"
        '
        'btnFilter
        '
        Me.btnFilter.BackColor = System.Drawing.Color.Orange
        Me.btnFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFilter.Image = CType(resources.GetObject("btnFilter.Image"), System.Drawing.Image)
        Me.btnFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(37, 22)
        Me.btnFilter.Text = "Filter"
        Me.btnFilter.ToolTipText = "Click this to filter the text"
        '
        'btnBatch
        '
        Me.btnBatch.BackColor = System.Drawing.Color.Black
        Me.btnBatch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnBatch.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBatch.ForeColor = System.Drawing.Color.White
        Me.btnBatch.Image = CType(resources.GetObject("btnBatch.Image"), System.Drawing.Image)
        Me.btnBatch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBatch.Name = "btnBatch"
        Me.btnBatch.Size = New System.Drawing.Size(62, 22)
        Me.btnBatch.Text = "C:\>Batch"
        Me.btnBatch.ToolTipText = "Run solsaTix Transform in batch mode from the command line"
        '
        'btnHighlight
        '
        Me.btnHighlight.Checked = True
        Me.btnHighlight.CheckOnClick = True
        Me.btnHighlight.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnHighlight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnHighlight.Image = CType(resources.GetObject("btnHighlight.Image"), System.Drawing.Image)
        Me.btnHighlight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHighlight.Name = "btnHighlight"
        Me.btnHighlight.Size = New System.Drawing.Size(23, 22)
        Me.btnHighlight.Text = "Highlight on/off toggle"
        '
        'btnShowDefinitions
        '
        Me.btnShowDefinitions.CheckOnClick = True
        Me.btnShowDefinitions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnShowDefinitions.Image = CType(resources.GetObject("btnShowDefinitions.Image"), System.Drawing.Image)
        Me.btnShowDefinitions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowDefinitions.Name = "btnShowDefinitions"
        Me.btnShowDefinitions.Size = New System.Drawing.Size(23, 22)
        Me.btnShowDefinitions.ToolTipText = "Edit definitions"
        '
        'btnUnChild
        '
        Me.btnUnChild.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUnChild.Image = CType(resources.GetObject("btnUnChild.Image"), System.Drawing.Image)
        Me.btnUnChild.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUnChild.Name = "btnUnChild"
        Me.btnUnChild.Size = New System.Drawing.Size(23, 22)
        Me.btnUnChild.ToolTipText = "Makes the current critieria no longer a child of its parent criteria." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "It is moved back one level and becomes a sibling."
        Me.btnUnChild.Visible = False
        '
        'btnMakeChild
        '
        Me.btnMakeChild.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMakeChild.Image = CType(resources.GetObject("btnMakeChild.Image"), System.Drawing.Image)
        Me.btnMakeChild.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMakeChild.Name = "btnMakeChild"
        Me.btnMakeChild.Size = New System.Drawing.Size(23, 22)
        Me.btnMakeChild.ToolTipText = "Makes this criteria a child of the previous one." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "A child criteria is s" & _
            "earched only within the context of a parent search result." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "It will be indented to t" & _
            "he right."
        Me.btnMakeChild.Visible = False
        '
        'btnCommonSearch
        '
        Me.btnCommonSearch.Checked = True
        Me.btnCommonSearch.CheckOnClick = True
        Me.btnCommonSearch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnCommonSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCommonSearch.Image = CType(resources.GetObject("btnCommonSearch.Image"), System.Drawing.Image)
        Me.btnCommonSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCommonSearch.Name = "btnCommonSearch"
        Me.btnCommonSearch.Size = New System.Drawing.Size(23, 22)
        Me.btnCommonSearch.ToolTipText = "Preserve same search across tabs."
        '
        'btnCriteriaOpen
        '
        Me.btnCriteriaOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCriteriaOpen.Image = CType(resources.GetObject("btnCriteriaOpen.Image"), System.Drawing.Image)
        Me.btnCriteriaOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCriteriaOpen.Name = "btnCriteriaOpen"
        Me.btnCriteriaOpen.Size = New System.Drawing.Size(23, 22)
        '
        'btnCriteriaSave
        '
        Me.btnCriteriaSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCriteriaSave.Image = CType(resources.GetObject("btnCriteriaSave.Image"), System.Drawing.Image)
        Me.btnCriteriaSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCriteriaSave.Name = "btnCriteriaSave"
        Me.btnCriteriaSave.Size = New System.Drawing.Size(23, 22)
        '
        'btnFavorite
        '
        Me.btnFavorite.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFavorite.Image = CType(resources.GetObject("btnFavorite.Image"), System.Drawing.Image)
        Me.btnFavorite.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFavorite.Name = "btnFavorite"
        Me.btnFavorite.Size = New System.Drawing.Size(23, 22)
        Me.btnFavorite.ToolTipText = "Add current transform to favorites (must be saved first)"
        '
        'btnSettings
        '
        Me.btnSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSettings.Image = CType(resources.GetObject("btnSettings.Image"), System.Drawing.Image)
        Me.btnSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.Size = New System.Drawing.Size(23, 22)
        Me.btnSettings.Text = "Configure settings"
        '
        'lblCriteriaFile
        '
        Me.lblCriteriaFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblCriteriaFile.Name = "lblCriteriaFile"
        Me.lblCriteriaFile.Size = New System.Drawing.Size(179, 22)
        Me.lblCriteriaFile.Text = "Transform file name - Comment"
        '
        'toolstripNavigate
        '
        Me.toolstripNavigate.Dock = System.Windows.Forms.DockStyle.None
        Me.toolstripNavigate.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFindFirst, Me.btnFindPrevious, Me.ToolStripSeparator3, Me.txtFind_nth, Me.lblTotalFound, Me.ToolStripSeparator8, Me.btnFindNext, Me.btnFindLast, Me.chkFindWrap})
        Me.toolstripNavigate.Location = New System.Drawing.Point(3, 25)
        Me.toolstripNavigate.Name = "toolstripNavigate"
        Me.toolstripNavigate.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.toolstripNavigate.Size = New System.Drawing.Size(274, 25)
        Me.toolstripNavigate.TabIndex = 2
        '
        'btnFindFirst
        '
        Me.btnFindFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFindFirst.DoubleClickEnabled = True
        Me.btnFindFirst.Image = CType(resources.GetObject("btnFindFirst.Image"), System.Drawing.Image)
        Me.btnFindFirst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFindFirst.Name = "btnFindFirst"
        Me.btnFindFirst.Size = New System.Drawing.Size(23, 22)
        Me.btnFindFirst.ToolTipText = "Find first occurence of current file (single click)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Find first occurence of first tabbe" & _
            "d file containing a match (double click)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'btnFindPrevious
        '
        Me.btnFindPrevious.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFindPrevious.Image = CType(resources.GetObject("btnFindPrevious.Image"), System.Drawing.Image)
        Me.btnFindPrevious.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFindPrevious.Name = "btnFindPrevious"
        Me.btnFindPrevious.Size = New System.Drawing.Size(23, 22)
        Me.btnFindPrevious.ToolTipText = "Find previous occurence" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Shortcut = F2)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'txtFind_nth
        '
        Me.txtFind_nth.Name = "txtFind_nth"
        Me.txtFind_nth.Size = New System.Drawing.Size(70, 25)
        Me.txtFind_nth.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtFind_nth.ToolTipText = resources.GetString("txtFind_nth.ToolTipText")
        '
        'lblTotalFound
        '
        Me.lblTotalFound.AutoSize = False
        Me.lblTotalFound.Name = "lblTotalFound"
        Me.lblTotalFound.Size = New System.Drawing.Size(63, 22)
        Me.lblTotalFound.Text = "of {total}"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'btnFindNext
        '
        Me.btnFindNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFindNext.Image = CType(resources.GetObject("btnFindNext.Image"), System.Drawing.Image)
        Me.btnFindNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Size = New System.Drawing.Size(23, 22)
        Me.btnFindNext.ToolTipText = "Find next occurence" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Shortcut = F3)"
        '
        'btnFindLast
        '
        Me.btnFindLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFindLast.DoubleClickEnabled = True
        Me.btnFindLast.Image = CType(resources.GetObject("btnFindLast.Image"), System.Drawing.Image)
        Me.btnFindLast.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFindLast.Name = "btnFindLast"
        Me.btnFindLast.Size = New System.Drawing.Size(23, 22)
        Me.btnFindLast.ToolTipText = "Find last occurence of current file (single click)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Find last" & _
            " occurence of last tabbed file containg a match (double click)"
        '
        'chkFindWrap
        '
        Me.chkFindWrap.Checked = True
        Me.chkFindWrap.CheckOnClick = True
        Me.chkFindWrap.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFindWrap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.chkFindWrap.Image = CType(resources.GetObject("chkFindWrap.Image"), System.Drawing.Image)
        Me.chkFindWrap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.chkFindWrap.Name = "chkFindWrap"
        Me.chkFindWrap.Size = New System.Drawing.Size(23, 22)
        Me.chkFindWrap.Text = "Wrap (toggle on/off): Find match closest to the other end of the text after last m" & _
            "atch is found"
        '
        'lblTabHoverX
        '
        Me.lblTabHoverX.AutoSize = True
        Me.lblTabHoverX.BackColor = System.Drawing.SystemColors.Window
        Me.lblTabHoverX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTabHoverX.Location = New System.Drawing.Point(90, 5)
        Me.lblTabHoverX.Name = "lblTabHoverX"
        Me.lblTabHoverX.Size = New System.Drawing.Size(15, 13)
        Me.lblTabHoverX.TabIndex = 10
        Me.lblTabHoverX.Text = "X"
        Me.lblTabHoverX.Visible = False
        '
        'lblTabCurrentX
        '
        Me.lblTabCurrentX.AutoSize = True
        Me.lblTabCurrentX.BackColor = System.Drawing.SystemColors.Window
        Me.lblTabCurrentX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTabCurrentX.Location = New System.Drawing.Point(70, 5)
        Me.lblTabCurrentX.Name = "lblTabCurrentX"
        Me.lblTabCurrentX.Size = New System.Drawing.Size(15, 13)
        Me.lblTabCurrentX.TabIndex = 3
        Me.lblTabCurrentX.Text = "X"
        '
        'toolstripRowColEdit
        '
        Me.toolstripRowColEdit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.toolstripRowColEdit.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolstripRowColEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabelRow, Me.txtRow, Me.lblMaxRow, Me.ToolStripLabelCol, Me.txtCol, Me.lblMaxColumn, Me.txtRowColClose, Me.ToolStripLabelBytePos, Me.txtPos, Me.lblMaxPos, Me.ToolStripLabelSelectionLength, Me.txtSelectionLength})
        Me.toolstripRowColEdit.Location = New System.Drawing.Point(0, 574)
        Me.toolstripRowColEdit.Name = "toolstripRowColEdit"
        Me.toolstripRowColEdit.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.toolstripRowColEdit.Size = New System.Drawing.Size(1142, 25)
        Me.toolstripRowColEdit.TabIndex = 9
        Me.toolstripRowColEdit.Visible = False
        '
        'ToolStripLabelRow
        '
        Me.ToolStripLabelRow.Name = "ToolStripLabelRow"
        Me.ToolStripLabelRow.Size = New System.Drawing.Size(33, 22)
        Me.ToolStripLabelRow.Text = "Row:"
        '
        'txtRow
        '
        Me.txtRow.Name = "txtRow"
        Me.txtRow.Size = New System.Drawing.Size(100, 25)
        Me.txtRow.Text = "1"
        Me.txtRow.ToolTipText = "Enter a row number to jump to." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Precede it with + or - to make the jump " & _
            "relative to the current position."
        '
        'lblMaxRow
        '
        Me.lblMaxRow.Name = "lblMaxRow"
        Me.lblMaxRow.Size = New System.Drawing.Size(74, 22)
        Me.lblMaxRow.Text = "of [MaxRow]"
        '
        'ToolStripLabelCol
        '
        Me.ToolStripLabelCol.Name = "ToolStripLabelCol"
        Me.ToolStripLabelCol.Size = New System.Drawing.Size(65, 22)
        Me.ToolStripLabelCol.Text = "    Column:"
        '
        'txtCol
        '
        Me.txtCol.Name = "txtCol"
        Me.txtCol.Size = New System.Drawing.Size(100, 25)
        Me.txtCol.Text = "1"
        Me.txtCol.ToolTipText = "Enter a column number to jump to." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Precede it with + or - to make the jump" & _
            " relative to the current position."
        '
        'lblMaxColumn
        '
        Me.lblMaxColumn.Name = "lblMaxColumn"
        Me.lblMaxColumn.Size = New System.Drawing.Size(69, 22)
        Me.lblMaxColumn.Text = "of [MaxCol]"
        '
        'txtRowColClose
        '
        Me.txtRowColClose.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.txtRowColClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.txtRowColClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.txtRowColClose.Name = "txtRowColClose"
        Me.txtRowColClose.Size = New System.Drawing.Size(23, 22)
        Me.txtRowColClose.Text = "x"
        '
        'ToolStripLabelBytePos
        '
        Me.ToolStripLabelBytePos.Name = "ToolStripLabelBytePos"
        Me.ToolStripLabelBytePos.Size = New System.Drawing.Size(44, 22)
        Me.ToolStripLabelBytePos.Text = "    Pos: "
        Me.ToolStripLabelBytePos.ToolTipText = "Byte position within document." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Note that New Line counts as one chara" & _
            "cter instead of two."
        '
        'txtPos
        '
        Me.txtPos.Name = "txtPos"
        Me.txtPos.Size = New System.Drawing.Size(100, 25)
        Me.txtPos.ToolTipText = "Enter a byte position to jump to." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Precede it with + or - to make the jump" & _
            " relative to the current position."
        '
        'lblMaxPos
        '
        Me.lblMaxPos.Name = "lblMaxPos"
        Me.lblMaxPos.Size = New System.Drawing.Size(70, 22)
        Me.lblMaxPos.Text = "of [MaxPos]"
        '
        'ToolStripLabelSelectionLength
        '
        Me.ToolStripLabelSelectionLength.Name = "ToolStripLabelSelectionLength"
        Me.ToolStripLabelSelectionLength.Size = New System.Drawing.Size(95, 22)
        Me.ToolStripLabelSelectionLength.Text = "    Selection size: "
        '
        'txtSelectionLength
        '
        Me.txtSelectionLength.Name = "txtSelectionLength"
        Me.txtSelectionLength.Size = New System.Drawing.Size(100, 25)
        Me.txtSelectionLength.Text = "0"
        Me.txtSelectionLength.ToolTipText = "Enter the size of the selection." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Precede it with + or - to make it rel" & _
            "ative to the current size."
        '
        'splitAllAndPropertyGrid
        '
        Me.splitAllAndPropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitAllAndPropertyGrid.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitAllAndPropertyGrid.Location = New System.Drawing.Point(0, 0)
        Me.splitAllAndPropertyGrid.Name = "splitAllAndPropertyGrid"
        '
        'splitAllAndPropertyGrid.Panel1
        '
        Me.splitAllAndPropertyGrid.Panel1.Controls.Add(Me.splitFileAndSearch)
        '
        'splitAllAndPropertyGrid.Panel2
        '
        Me.splitAllAndPropertyGrid.Panel2.Controls.Add(Me.cmbSelectedObject)
        Me.splitAllAndPropertyGrid.Panel2.Controls.Add(Me.Property_Grid)
        Me.splitAllAndPropertyGrid.Panel2MinSize = 100
        Me.splitAllAndPropertyGrid.Size = New System.Drawing.Size(1142, 574)
        Me.splitAllAndPropertyGrid.SplitterDistance = 900
        Me.splitAllAndPropertyGrid.TabIndex = 10
        '
        'cmbSelectedObject
        '
        Me.cmbSelectedObject.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbSelectedObject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelectedObject.FormattingEnabled = True
        Me.cmbSelectedObject.Location = New System.Drawing.Point(0, 0)
        Me.cmbSelectedObject.Name = "cmbSelectedObject"
        Me.cmbSelectedObject.Size = New System.Drawing.Size(238, 21)
        Me.cmbSelectedObject.TabIndex = 1
        Me.cmbSelectedObject.TabStop = False
        '
        'Property_Grid
        '
        Me.Property_Grid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Property_Grid.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Property_Grid.LineColor = System.Drawing.SystemColors.ControlLight
        Me.Property_Grid.Location = New System.Drawing.Point(0, 26)
        Me.Property_Grid.Name = "Property_Grid"
        Me.Property_Grid.PropertySort = System.Windows.Forms.PropertySort.Categorized
        Me.Property_Grid.Size = New System.Drawing.Size(238, 548)
        Me.Property_Grid.TabIndex = 0
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.splitAllAndPropertyGrid)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1142, 574)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1142, 599)
        Me.ToolStripContainer1.TabIndex = 11
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.toolstripFind)
        '
        'SaveCriteriaFileDialog
        '
        Me.SaveCriteriaFileDialog.DefaultExt = "uc"
        Me.SaveCriteriaFileDialog.FileName = "MySearch"
        '
        'OpenCriteriaFileDialog
        '
        Me.OpenCriteriaFileDialog.DefaultExt = "uc"
        Me.OpenCriteriaFileDialog.FileName = "MySearch"
        '
        'timerIncrementalSearch
        '
        Me.timerIncrementalSearch.Interval = 150
        '
        'timerShowPreview
        '
        Me.timerShowPreview.Interval = 500
        '
        'frmSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1142, 624)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.toolstripRowColEdit)
        Me.Controls.Add(Me.status_stripMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSearch"
        Me.Text = "solsaTix Search/Replace"
        Me.ToolTip1.SetToolTip(Me, "Visit www.solsaTix.example or find this product on Facebook.  Please provide feedback.")
        Me.toolstripFind.ResumeLayout(False)
        Me.toolstripFind.PerformLayout()
        Me.tabAllFiles.ResumeLayout(False)
        Me.ContextMenuStripTab.ResumeLayout(False)
        Me.status_stripMain.ResumeLayout(False)
        Me.status_stripMain.PerformLayout()
        Me.splitFileAndSearch.Panel1.ResumeLayout(False)
        Me.splitFileAndSearch.Panel2.ResumeLayout(False)
        CType(Me.splitFileAndSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitFileAndSearch.ResumeLayout(False)
        Me.splitFileNameAndFileList.Panel1.ResumeLayout(False)
        Me.splitFileNameAndFileList.Panel2.ResumeLayout(False)
        CType(Me.splitFileNameAndFileList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitFileNameAndFileList.ResumeLayout(False)
        Me.splitFileNameAndFilter.Panel1.ResumeLayout(False)
        Me.splitFileNameAndFilter.Panel1.PerformLayout()
        Me.splitFileNameAndFilter.Panel2.ResumeLayout(False)
        Me.splitFileNameAndFilter.Panel2.PerformLayout()
        CType(Me.splitFileNameAndFilter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitFileNameAndFilter.ResumeLayout(False)
        Me.splitSearchAndTabs.Panel1.ResumeLayout(False)
        Me.splitSearchAndTabs.Panel2.ResumeLayout(False)
        Me.splitSearchAndTabs.Panel2.PerformLayout()
        CType(Me.splitSearchAndTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitSearchAndTabs.ResumeLayout(False)
        Me.ToolStripContainer2.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer2.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer2.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer2.ResumeLayout(False)
        Me.ToolStripContainer2.PerformLayout()
        Me.splitCriteriaAndDefinitions.Panel1.ResumeLayout(False)
        Me.splitCriteriaAndDefinitions.Panel2.ResumeLayout(False)
        Me.splitCriteriaAndDefinitions.Panel2.PerformLayout()
        CType(Me.splitCriteriaAndDefinitions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitCriteriaAndDefinitions.ResumeLayout(False)
        Me.tableSearch.ResumeLayout(False)
        Me.tableSearch.PerformLayout()
        CType(Me.gridDefinitions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.toolstripNavigate.ResumeLayout(False)
        Me.toolstripNavigate.PerformLayout()
        Me.toolstripRowColEdit.ResumeLayout(False)
        Me.toolstripRowColEdit.PerformLayout()
        Me.splitAllAndPropertyGrid.Panel1.ResumeLayout(False)
        Me.splitAllAndPropertyGrid.Panel2.ResumeLayout(False)
        CType(Me.splitAllAndPropertyGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitAllAndPropertyGrid.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
