' Defines the settings for one search criterion and the state held for each editor tab.
' SearchDataDetails carries attributed properties that a PropertyGrid shows in lettered
' categories. It also owns the WinForms controls that make up one criterion row: a radio button,
' an enable box, find and replace boxes and labels. Its Match function tests a file path against
' the size, date and attribute settings only. TabDetailsObj holds per-tab state: the file, an
' Editor and its two RichTextBoxes, a list of SearchDataDetails and result lists. Setting its
' MustReloadDefinitions to True also raises MustPerformFullSearch.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel

''' <summary>
''' Holds one search criterion. The Description, DisplayName and Category attributes only shape how
''' a PropertyGrid presents each property. The "A." to "F." prefixes make the alphabetical category
''' sort come out in the intended order.
''' </summary>
Public Class SearchDataDetails
    <ComponentModel.Description("Background highlight color of search match"), _
    ComponentModel.DisplayName("Background"), _
    ComponentModel.Category("A. Highlight")> Public Property BackColor() As Color = Color.Aqua
    <ComponentModel.DisplayName("Font"), _
    ComponentModel.Description("Foreground highlight font of search match"), _
    ComponentModel.Category("A. Highlight")> Public Property Font() As Font
    <ComponentModel.Category("A. Highlight"), _
    ComponentModel.Description("Foreground highlight color of search match"), _
    ComponentModel.DisplayName("Foreground")> Public Property ForeColor() As Color = Control.DefaultForeColor
    <ComponentModel.Category("A. Highlight"), _
    ComponentModel.Description("Highlight this item")> Public Property Highlight() As Boolean = True

    <ComponentModel.Category("B. Criteria"), _
    ComponentModel.DisplayName("Case sensitive"), _
    ComponentModel.Description("Makes this criteria case sensitive.")> Public Property CaseSensitive() As Boolean
    <ComponentModel.Category("B. Criteria"), _
    ComponentModel.Description("Excludes files that contain a match for this search pattern.")> Public Property Exclude() As Boolean = False
    <ComponentModel.Category("B. Criteria"), _
    ComponentModel.Description("Minimum required matches for this criteria; if this number of matches is not reached, the file is excluded; 0 is similar to Boolean OR, 1 is similar to Boolan AND.")> Public Property Min() As Integer
    <ComponentModel.Category("B. Criteria"), _
    ComponentModel.Description("The file is excluded if this number of matches is exceeded (-1 = no limit).")> Public Property Max() As Integer = -1
    <ComponentModel.DisplayName("Min (soft)"), _
    ComponentModel.Category("B. Criteria"), _
    ComponentModel.Description("If this number of matches not found for this criteria, no matches for this criteria are returned; but search for other criteria matches continues.")> Public Property MinSoft() As Integer
    <ComponentModel.DisplayName("Max (soft)"), _
    ComponentModel.Category("B. Criteria"), _
    ComponentModel.Description("If matches for this criteria exceed this value, no matches for this criteria are returned (-1 = no limit); but search for other criteria matches continues.")> Public Property MaxSoft() As Integer = -1
    <ComponentModel.DisplayName("Start after"), _
    ComponentModel.Category("B. Criteria"), _
    ComponentModel.Description("Skips over this number of occurences before returning matches for this criteria.")> Public Property StartAfter() As Integer
    <ComponentModel.DisplayName("Stop after"), _
    ComponentModel.Category("B. Criteria"), _
    ComponentModel.Description("Stops returning matches after this number of occurences (-1 = no limit).")> Public Property StopAfter() As Integer = -1
    <ComponentModel.DisplayName("Skip over"), _
    ComponentModel.Category("B. Criteria"), _
    ComponentModel.Description("Skips over a match for this when found, and continues searching.")> Public Property SkipOver() As Boolean
    <ComponentModel.DisplayName("Pass once"), _
    ComponentModel.Category("B. Criteria"), _
    ComponentModel.Description("[For Replace operations only] If set to False then the parser passes over text that has been replaced in order to search for more potential matches.  If set to true, it moves on immediately after replacing text.")> Public Property PassOnce() As Boolean = True

    ''' <summary>
    ''' Match filters on DateStart and DateEnd and does not consult Since, so choosing a Since value
    ''' does not by itself change which files Match accepts.
    ''' </summary>
    Public Enum SinceEnum
        Always
        Today
        Yesterday
        OneWeek
        OneMonth
        OneQuarter
        OneYear
        Other
    End Enum
    <ComponentModel.Category("C. Files"), _
    ComponentModel.Description("Since when")> Public Property Since() As SinceEnum
    <ComponentModel.Category("C. Files"), _
    ComponentModel.DisplayName("Start date"), _
    ComponentModel.Description("Start date")> Public Property DateStart() As Date = #1/1/1981#
    <ComponentModel.DisplayName("End date"), _
    ComponentModel.Category("C. Files"), _
    ComponentModel.Description("Finish date")> Public Property DateEnd() As Date = Today
    <ComponentModel.DisplayName("Hits per file"), _
    ComponentModel.Description("Stops searching a given file after this number of hits.  Choose a relatively small number (greater than 0) for faster file searches.  -1 causes it to search all matches in a file."), _
    ComponentModel.Category("C. Files")> Public Property MaxHitsPerFile() As Integer = 3
    ''' <summary>
    ''' Match ANDs this mask with the file's attributes. For example, a ReadOnly file gets ReadOnly
    ''' Or Archive. With the default Archive mask, the AND is non-zero, so the file passes.
    ''' </summary>
    <ComponentModel.Category("C. Files"), _
    ComponentModel.Description("Include files with any of these attributes; use commas for multiple entries")> Public Property Attributes() As FileAttribute = FileAttribute.Archive
    <ComponentModel.DisplayName("Min file size"), _
    ComponentModel.Category("C. Files"), _
    ComponentModel.Description("Minimum file size (in bytes)")> Public Property MinFileSize() As Integer = 0
    <ComponentModel.DisplayName("Max file size"), _
    ComponentModel.Category("C. Files"), _
    ComponentModel.Description("Maximum file size (in bytes)")> Public Property MaxFileSize() As Integer = Integer.MaxValue
    <ComponentModel.DisplayName("Search file names"), _
    ComponentModel.Category("C. Files"), _
    ComponentModel.Description("Includes file names when searching for a match.")> Public Property SearchFileName() As Boolean = True
    <ComponentModel.Category("C. Files"), _
    ComponentModel.DisplayName("Search file contents"), _
    ComponentModel.Description("Searches through the contents of the file.")> Public Property SearchFileContents() As Boolean = True
    <ComponentModel.Description("Files to include; use a semi-colon to separate multiple groups such as as: *.vb; *.Txt; *.h"), _
    ComponentModel.DisplayName("Include files"), _
    ComponentModel.Category("C. Files")> Public Property IncludeFiles() As String = "*.*"
    <ComponentModel.Category("C. Files"), _
    ComponentModel.DisplayName("Exclude files"), _
    ComponentModel.Description("Files to exclude; use a semi-colon to separate multiple groups such as as: *.jpg; *.wav; *.gif")> Public Property ExcludeFiles() As String = ""

    <ComponentModel.DisplayName("Start string"), _
    ComponentModel.Description("This string will be appended at the beginning of the list."), _
    ComponentModel.Category("D. Filter")> Public Property FilterStartText() As String = ""
    <ComponentModel.Category("D. Filter"), _
    ComponentModel.Description("This string will be inserted in between each member."), _
    ComponentModel.DisplayName("Separator")> Public Property FilterSeparator() As String = "{#10}"
    <ComponentModel.DisplayName("End string"), _
    ComponentModel.Description("This string will be appended at the end of the list."), _
    ComponentModel.Category("D. Filter")> Public Property FilterEndText() As String = ""
    <ComponentModel.Category("D. Filter"), _
    ComponentModel.Description("Select 'True' to return a sorted list."), _
    ComponentModel.DisplayName("Sort")> Public Property FilterSort() As Boolean
    <ComponentModel.Category("D. Filter"), _
    ComponentModel.DisplayName("Unique"), _
    ComponentModel.Description("Select 'True' to return a list of unique members.")> Public Property FilterUnique() As Boolean

    <ComponentModel.Category("E. Other criteria"), _
    ComponentModel.Description("Set this value to group the following criteria into the same pass.  Replacements are done for each pass on chronological order.")> Public Property Pass() As Integer
    <ComponentModel.Category("E. Other criteria"), _
    ComponentModel.Description("This sets the precedence level for infix patterns.")> Public Property Precedence() As Integer
    <ComponentModel.Category("E. Other criteria"), _
    ComponentModel.Description("By default a search pattern entered in the search combo box has a higher ranking than other patterns that may be present.  To make it have the lowest ranking, set it to -1.")> Public Property Rank() As Integer = 1
    <ComponentModel.Category("E. Other criteria"), _
    ComponentModel.DisplayName("Right to left"), _
    ComponentModel.Description("If your pattern is infix, you can optionally have it parsed with a priority of right to left when it's adjacent to a pattern with the same precedence level.")> Public Property RightToLeft() As Boolean
    <ComponentModel.Category("E. Other criteria"), _
    ComponentModel.Description("Reset the list of matches for each new search.  To preserve highlighted matches from a previous search, set this to false."), _
    ComponentModel.DisplayName("Reset matches")> Public Property ResetMatches() As Boolean = True

    ''' <summary>
    ''' ReadOnly(True) only stops editing in the PropertyGrid. Code can still assign these status
    ''' counts.
    ''' </summary>
    <ComponentModel.Category("F. Status"), _
    ComponentModel.Description("Number of matches found for this criteria"), _
    ComponentModel.[ReadOnly](True)> Public Property Matches() As Integer
    <ComponentModel.DisplayName("All matches"), _
    ComponentModel.Description("Total number of matches found for all criteria"), _
    ComponentModel.Category("F. Status"), _
    ComponentModel.[ReadOnly](True)> Public Property AllMatches() As Integer
    <ComponentModel.Category("F. Status"), _
    ComponentModel.Description("Number of matches either skipped over before the first displayed match, or else discarded; relevant to 'Start after', Min, & Max properties."), _
    ComponentModel.[ReadOnly](True), _
    ComponentModel.DisplayName("Skipped over")> Public Property SkippedOver() As Integer
    <ComponentModel.DisplayName("Inaccesible files"), _
    ComponentModel.Category("F. Status"), _
    ComponentModel.Description("List of files or folders that could not be searched due to lack of access")> Public _
    Property InaccessibleFiles() As List(Of String) = New List(Of String)

    <ComponentModel.Description("Add a comment here to help clarify what this criteria is about.")> Public _
    Property Comment() As String
        Get
            Return Comment_
        End Get
        Set(ByVal value As String)
            Comment_ = value
            frmSearch.ToolTip1.SetToolTip(Me.rtbFind, Comment_)
            frmSearch.ToolTip1.SetToolTip(Me.rtbReplace, Comment_)
        End Set
    End Property
    ''' <summary>
    ''' Friend backing field for Comment. Assigning it directly stores the text but skips the
    ''' tooltip update done by the property setter.
    ''' </summary>
    Friend Comment_ As String = ""

    Public ParentChild As Integer
    Friend HandlersAlreadyHandled As Boolean
    ''' <summary>
    ''' Each criterion instance owns its own row of controls, built once per instance by these
    ''' initializers. The Tag strings label each control's role, and TabStop False keeps the small
    ''' row controls out of keyboard tab order.
    ''' </summary>
    Friend radioSelected As New RadioButton With {.Text = "", .Height = 13, .TabStop = False, .Tag = "Radio"}
    Friend chkEnabled As New CheckBox With {.Text = "", .Height = 14, .TabStop = False, .Checked = True, .Tag = "Enabled"}
    Friend lblPass As New Label With {.Tag = "Pass", .TextAlign = ContentAlignment.BottomLeft}
    Friend rtbFind As New RichTextBox With {.Height = 20, .Width = 150, .DetectUrls = False, .ScrollBars = RichTextBoxScrollBars.None, .WordWrap = False, .HideSelection = False, .Tag = "rtbFind", .Font = New Font("Courier New", 10)}
    ''' <summary>
    ''' Field initializers run top to bottom. rtbFind must stay declared above this line so that its
    ''' Font already exists, and both boxes then share that same Courier New 10 Font object.
    ''' </summary>
    Friend rtbReplace As New RichTextBox With {.Height = 20, .Width = 150, .DetectUrls = False, .ScrollBars = RichTextBoxScrollBars.None, .Font = rtbFind.Font, .WordWrap = False, .HideSelection = False, .Tag = "rtbReplace"}
    Friend txtMatchesFound As New TextBox With {.ReadOnly = True, .Width = 70, .TabStop = False}
    Friend lblColor As New Label With {.Text = "Color", .Height = 20, .Width = 36, .Margin = New Padding(3, 3, 3, 3), .TextAlign = ContentAlignment.MiddleCenter}
    Friend lblIncludeExclude As New Label With {.TabStop = False, .Width = 25}
    Friend lblClose As New Label With {.Text = "x", .Width = 16, .Height = 16}

    ''' <summary>
    ''' The "C. Files" criteria: last written between the start and end dates (whole days), size
    ''' within the bounds, and any of the attributes. Every file counts as Archive, as a written file
    ''' does on Windows (Mono never reports it); one with no attribute but Normal as Archive only.
    ''' </summary>
    Friend Function Match(ByVal FileName As String) As Boolean
        ' The file's attributes are widened with Archive before the mask test, so a default
        ' Archive mask accepts any file. The dates, sizes and mask are all read from this
        ' criterion's current property values.
        Dim Info As New IO.FileInfo(FileName)
        Dim FileAttributes As Integer = Info.Attributes Or FileAttribute.Archive
        ' System.IO.FileAttributes.Normal is 128. Or-ing Archive would give 160. Resetting to
        ' Archive alone keeps the Normal bit out of the mask test.
        If Info.Attributes = IO.FileAttributes.Normal Then FileAttributes = FileAttribute.Archive
        ' Comparing .Date values drops the time of day. With DateStart and DateEnd on the same
        ' day, a file written at any hour of that day passes the date test. All five conditions
        ' must hold, and AndAlso stops at the first that fails.
        Return Info.LastWriteTime.Date >= DateStart.Date AndAlso Info.LastWriteTime.Date <= DateEnd.Date AndAlso _
            Info.Length >= MinFileSize AndAlso Info.Length <= MaxFileSize AndAlso (FileAttributes And Attributes) <> 0
    End Function
End Class

''' <summary>
''' Per-tab state: the file shown in the tab, its Editor, the search criteria list and the result
''' lists. Flags record whether definitions must be reparsed and whether a full search is needed.
''' </summary>
Public Class TabDetailsObj
    Public PreviousTabFileName As String = ""
    Public Definitions As String = ""
    Public SelectedSearchIndex As Integer = 1
    Public TabPage As Windows.Forms.TabPage
    Public uCalcFileThread As Integer
    Public nth As Integer = -1 'obsolete
    Public OccurenceCount As Integer
    Public FileName As String
    Public TabName As String
    Public OpenAs As String
    Public IsHighlighted As Boolean
    Public ModifiedSinceLastSave As Boolean
    Public Settings As New SettingsProperties
    Public CurrentRow As Integer = 1
    Public CurrentCol As Integer = 1
    ''' <summary>
    ''' The two RichTextBox fields below read NewEditor's boxes in their initializers, so this field
    ''' must stay declared above them.
    ''' </summary>
    Public NewEditor As New Editor With {.Dock = DockStyle.Fill}
    Public rtbCurrentText As RichTextBox = NewEditor.rtbUserText
    Public rtbLineNumbers As RichTextBox = NewEditor.rtbLineNumbers
    ''' <summary>
    ''' Starts with two criteria. The default SelectedSearchIndex of 1 therefore points at an
    ''' existing entry of this zero-based list.
    ''' </summary>
    Public SearchData As List(Of SearchDataDetails) = New List(Of SearchDataDetails) From {New SearchDataDetails, New SearchDataDetails}
    Public MustPerformFullSearch As Boolean = True
    Public FileSearchResultData As New List(Of FileSearchResultDataClass)
    Public FileSearchResult_LineData As New List(Of FileSearchResultDataClass)
    Private MustReloadDefinitions_ As Boolean = True 'If true, the solsaTix definitions will be re-parsed; must perform full search if true.
    ''' <summary>
    ''' Ties definition reloading to searching. Setting it to True also sets MustPerformFullSearch
    ''' to True. Setting it to False changes only the backing field.
    ''' </summary>
    Public Property MustReloadDefinitions() As Boolean
        Get
            Return MustReloadDefinitions_
        End Get
        Set(value As Boolean)
            ' The link is one-way: clearing this flag never clears MustPerformFullSearch, which
            ' has to be reset separately.
            If value = True Then Me.MustPerformFullSearch = True
            Me.MustReloadDefinitions_ = value
        End Set
    End Property
End Class
