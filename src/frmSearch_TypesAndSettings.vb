' Holds part of the search form: enums for search scope, definition grid columns and find modes;
' handlers that resize the criteria splitter, open a command prompt, save favorites, recolor
' criteria rows and close tabs; and settings classes shown with descriptions in a property grid. A
' batch session and this form share a buffer reached through IPC_Writer, IPC_Reader and
' IPC_Accessor, with a status slot deciding who acts next. Deactivate writes the prepared search
' and marks it sent, while the preview timer waits for preview status, resets it, then unpacks one
' tab per file.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.IO.Compression

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Searching"

    Public Enum SearchIn
        HighlightedText
        CurrentFile
        AllOpenFiles
        FilesOnThePC
    End Enum

#End Region

    Private Class MatchesCacheClass
        Public TabIndex As Integer
        Public Start As Integer, Length As Integer
        Public Highlight As Boolean
        Public BackColor As Color
        Public Font As Font
        Public ForeColor As Color
        Public FinishedHighlighting As Integer
    End Class

#Region "SizeChanged events"

    Private StartingSplitCriteriaAndDefinitionsWidth As Integer
    Private StartingSplitCriteriaAndDefinitionsHeight As Integer
    Private OldWindowState As FormWindowState
    ''' <summary>
    ''' Proportional resizing runs only when the window state changes after loading, such as
    ''' maximize or restore, not on an ordinary drag; the splitter size and state are then recorded
    ''' after every size change, so the next call compares against them.
    ''' </summary>
    Private Sub frmSearch_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If FormLoaded AndAlso Not OldWindowState = Me.WindowState Then
            ProportionallyResizeCriteria()
        End If
        StartingSplitCriteriaAndDefinitionsWidth = splitCriteriaAndDefinitions.Width
        StartingSplitCriteriaAndDefinitionsHeight = splitCriteriaAndDefinitions.Height
        OldWindowState = Me.WindowState
    End Sub
#End Region

    Private Sub btnBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBatch.Click
        Dim Title As String = ProductNameAndVersion & " Command Prompt"
        ' The /K switch keeps the console open after the chained commands, and putting the
        ' application directory first on PATH lets its tools run by name; Shell is told not to
        ' wait, so the form stays responsive.
        Shell("cmd.exe /K PATH " & AppDomain.CurrentDomain.BaseDirectory & ";%PATH% && " & _
 "(TITLE " & Title & ") && " & _
          "(ECHO " & Title & ") && " & _
          "ECHO Type T /? for help with " & Title & " options.", AppWinStyle.NormalFocus, False)
    End Sub

    Private Sub btnFavorite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFavorite.Click
        ' An unsaved criteria set is saved first; if the file still does not exist afterwards, for
        ' example because saving was cancelled, no favorite is added.
        If Not IO.File.Exists(CurrentCriteriaFile) Then
            btnCriteriaSave_Click(sender, e)
        End If
        If Not IO.File.Exists(CurrentCriteriaFile) Then
            Exit Sub
        End If
        Dim FavoriteName As String = InputBox("Please enter a name (or short description) for this transform favorite.", "uCalc Favorites", Extract(New IO.FileInfo(CurrentCriteriaFile).Name, ".uc"))
        ' Cancel gives an empty name, and adds no favorite.
        If FavoriteName = "" Then Exit Sub
        AddFileToTree(NodeFavorites, CurrentCriteriaFile, FavoriteName)
        NodeFavorites.Expand()
        ' Favorites are stored as "name::path" lines, and the whole list is rewritten to the
        ' favorites file on every addition.
        Favorites.Add(FavoriteName & "::" & CurrentCriteriaFile)
        IO.File.WriteAllLines(FavoritesFile, Favorites)
    End Sub

    Private Sub frmSearch_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' Data is written only when no transform or preview is already pending, so a message the
        ' other session has not yet consumed is never overwritten; the command-line mode skips
        ' this entirely.
        If FormLoaded AndAlso Not IsCommandLine AndAlso IPC_Accessor.ReadInt32(IPC_Status) <> IPC_TransformSent AndAlso IPC_Accessor.ReadInt32(IPC_Status) <> IPC_PreviewSent Then
            IPC_Writer.Seek(0, SeekOrigin.Begin)
            ' The prepared search is written from offset 0 before the status changes to
            ' TransformSent, so the status only flags data already in place.
            IPC_Writer.Write(PrepareForSaveSearch(0))
            IPC_Accessor.Write(IPC_Status, IPC_TransformSent)
        End If
    End Sub

    Private Sub timerShowPreview_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerShowPreview.Tick
        ' The status is reset before reading so the same preview is not unpacked twice on the next
        ' tick.
        If IPC_Accessor.ReadInt32(IPC_Status) = IPC_PreviewSent Then
            IPC_Accessor.Write(IPC_Status, IPC_Reset)
            IPC_Writer.Seek(0, SeekOrigin.Begin)
            Dim NumberOfFiles As Integer = IPC_Accessor.ReadInt32(IPC_PreviewCount)
            ' Each file takes two strings in order, its text then its input file name, so the
            ' reads must match the writer's order; a count of 2 creates two tabs and reads four
            ' strings.
            For FileNumber As Integer = 1 To NumberOfFiles
                CreateNewTab("Transform Preview", "")
                TabDetails.rtbCurrentText.Text = IPC_Reader.ReadString()
                TabDetails.TabPage.ToolTipText = "Input file: " & IPC_Reader.ReadString()
            Next
            ' The window is restored and activated so the new preview tabs come into view.
            Me.WindowState = Windows.Forms.FormWindowState.Normal
            Me.Activate()
        End If
    End Sub

#Region "Highlight"

    Private Sub lblColor_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblColor.DoubleClick
        ' Row 0 is skipped and row N gets list colour N-1; with 22 colours and 5 rows, rows 1 to 4
        ' get Aqua, DodgerBlue, Tomato and Orange, and with one row the loop does not run.
        For Index As Integer = 1 To Math.Min(GeneralSettings.AutoColorIncrementList.Count, TabDetails.SearchData.Count - 1)
            TabDetails.SearchData(Index).lblColor.BackColor = GeneralSettings.AutoColorIncrementList(Index - 1)
            TabDetails.SearchData(Index).BackColor = GeneralSettings.AutoColorIncrementList(Index - 1)
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Members take the values 0 to 5 in declaration order.
    ''' </summary>
    Public Enum grdDef
        Enabled
        Define
        Value1
        Value2
        Properties
        Comment
    End Enum

    Private Sub tabAllFiles_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tabAllFiles.MouseUp
        ' A right click selects the tab under the pointer, so the close commands, which work from
        ' SelectedIndex, act on the tab that was clicked.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            For Index As Integer = 0 To tabAllFiles.TabCount - 1
                If tabAllFiles.GetTabRect(Index).Contains(e.Location) Then
                    tabAllFiles.SelectedIndex = Index
                End If
            Next
        End If
    End Sub

#Region "Close tabs"

    Private Sub ToolStripMenuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuClose.Click
        CloseTab(tabAllFiles.SelectedIndex)
    End Sub

    Private Sub ToolStripMenuCloseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuCloseAll.Click
        ' Tabs are closed from last to first, so closing one never shifts the index of a tab still
        ' waiting to be closed.
        For Index As Integer = tabAllFiles.TabCount - 1 To 0 Step -1
            CloseTab(Index)
        Next
    End Sub

    Private Sub ToolStripMenuCloseRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuCloseRight.Click
        ' Only tabs after the selected one are closed, again from the end backwards; when the last
        ' tab is selected, the loop runs zero times.
        For Index As Integer = tabAllFiles.TabCount - 1 To tabAllFiles.SelectedIndex + 1 Step -1
            CloseTab(Index)
        Next
    End Sub

    Private Sub ToolStripMenuCloseLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuCloseLeft.Click
        ' Tabs before the selected one are closed from nearest to first, and each closure moves
        ' the selected tab one place left.
        For Index As Integer = tabAllFiles.SelectedIndex - 1 To 0 Step -1
            CloseTab(Index)
        Next
    End Sub

    Private Sub ToolStripMenuCloseOther_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuCloseOther.Click
        ' The right side is closed first, while SelectedIndex still marks the kept tab; closing
        ' the left side first would lower that index before the right-side range was worked out.
        ToolStripMenuCloseRight_Click(New Object, New EventArgs)
        ToolStripMenuCloseLeft_Click(New Object, New EventArgs)
    End Sub

#End Region

#Region "GeneralSettings"

    Public Class FileTypesDetailsClass
        Public Initialized As Boolean
        Public FileName As String
        Public ExpressionHandle As Integer
        Public OpenAs As New Dictionary(Of String, Integer) 'all files this has been opened as.
    End Class

#End Region

#Region "Transform Files"


    Public Enum FindModeEnum
        Find
        Replace
        Filter
    End Enum


#End Region

End Class

''' <summary>
''' The Description attributes supply the help text a property grid shows; by default every file
''' type is kept, none is excluded, and at most 7 entries are held.
''' </summary>
Public Class RecentFilesClass
    <System.ComponentModel.Description("Only these files will be saved in the Recent Files list.")> _
    Property Include As String = "*.*"
    <System.ComponentModel.Description("These files will not be saved in the Recent Files list.")> _
    Property Exclude As String = ""
    <System.ComponentModel.Description("Maximum number of recent files.")> _
    Property Max As Integer = 7
End Class

''' <summary>
''' A property grid lists only properties, so the public fields here hold state that is saved or
''' used in code but not shown for editing.
''' </summary>
Public Class SettingsProperties
    Public FirstTime As Boolean = True
    Public License As String = "Demo"

#Region "Options"

    <System.ComponentModel.Description("Automatically select a different highlight color for each search/replace criteria"), System.ComponentModel.DisplayName("Auto color")> _
    Property AutoColorIncrement As Boolean = True

    ''' <summary>
    ''' The 22 colours are handed out in order by the colour label double-click, which maps criteria
    ''' row N to entry N-1.
    ''' </summary>
    <System.ComponentModel.Description("List of colors for auto color property"), System.ComponentModel.DisplayName("Color list")> _
    Property AutoColorIncrementList As New List(Of Color)(New Color() {Color.Aqua, Color.DodgerBlue, Color.Tomato, Color.Orange, Color.DeepSkyBlue, Color.DarkKhaki, Color.Yellow, Color.Lime, Color.Red, Color.Brown, Color.RoyalBlue, Color.Pink, Color.SlateBlue, Color.Purple, Color.Khaki, Color.Green, Color.SandyBrown, Color.Violet, Color.YellowGreen, Color.CornflowerBlue, Color.Gold, Color.Silver})

    <System.ComponentModel.Description("Path for uCalc Transforms and files called with FileText(); if the specified file does not exist in the current directory, these directories will be searched for it."), System.ComponentModel.DisplayName("Path")> _
    Property uCalcPath As String = "$AppPath\Language;$AppPath\Transforms"

    <System.ComponentModel.Description("Starting directory for Open/Close transform dialogs"), System.ComponentModel.DisplayName("Dialog directory")> _
    Property TransformDialogStartingDirectory As String = "$AppPath\Transforms"

    <System.ComponentModel.Description("Allows you to continue where you left off the next time you re-open uCalc Transform."), System.ComponentModel.DisplayName("Preserve session")> _
    Property PreserveSession As Boolean

    <System.ComponentModel.DisplayName("Batch parameters"), System.ComponentModel.Description("Default parameters for batch mode")> _
    Property BatchParameters As String = "/CRLF /B /S"

    ''' <summary>
    ''' Doubled quotes are Visual Basic escapes, so the stored text is a formula containing literal
    ''' quoted strings.
    ''' </summary>
    <System.ComponentModel.Description("Formula for naming backup files"), System.ComponentModel.DisplayName("Backup file")> _
    Property BackupFileNameFormula As String = "SelectedFile + TimeStamp(""[MM-dd-yy!HH.mm.ss]"") + ""uCalc.Bak"""

    <System.ComponentModel.Description("Formula for naming stats files"), System.ComponentModel.DisplayName("Stats file")> _
    Property StatsFileNameFormula As String = "Path(0) + ""Stats.Txt::uCalcTransformStats.Txt"""

    ''' <summary>
    ''' The default allows 1,000,000 bytes for data passed between the batch and GUI sessions.
    ''' </summary>
    <System.ComponentModel.DisplayName("IPC memory"), System.ComponentModel.Description("Maximum size (in bytes) of data that can be passed between a batch session and GUI session")> _
    Property IPC_MemorySize As Integer = 1000000


    Enum CharCodeNumericDisplayEnum
        Dec
        Hex
        Oct
    End Enum
    Public CharCodeNumericDisplay As CharCodeNumericDisplayEnum

    <System.ComponentModel.DisplayName("Max highlight"), System.ComponentModel.Description("Maximum number of search results to highlight; -1 highlights all.")> _
    Property MaxHighlight As Integer = -1

    Public SearchAsYouTypeMax As Integer = 20

    Public CurrentUserDirectory As String

    Public FilteredText As String

    <System.ComponentModel.Description("Toggles word wrap setting for the editor"), System.ComponentModel.DisplayName("Word wrap")> _
    Property [WordWrap] As Boolean

#End Region


    Public Log As New List(Of String)

    Public SearchCompressedFiles As Boolean = False
    Public SearchWordDocs As Boolean = False
    Public ShowLineNumbers As Boolean = True

    ''' <summary>
    ''' Each entry pairs a definition file name with the file-type pattern it applies to.
    ''' </summary>
    Public DefinitionFiles As New List(Of DefinitionFileClass)


    <System.ComponentModel.Description("Select this in order to reset all settings to original default values.  This takes full effect when this application is re-started.")> _
    Property [Reset] As Boolean


End Class

Public Class FileSearchResultDataClass
    Public FoundFile As String
    Public LineText As String
    Public LineNumber As Integer
    Public ResultLineNumber As Integer
    Public nth As Integer
End Class

''' <summary>
''' The defaults are an empty file name and the pattern for all file types.
''' </summary>
Public Class DefinitionFileClass
    Public Property FileName As String = ""
    Public Property FileTypes As String = "*.*"
End Class
