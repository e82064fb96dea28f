' Saves the search-criteria rows in TabDetails.SearchData to a key/value text file and loads them
' back, and provides file and path helpers for expression callbacks. On save, PrepareForSaveSearch
' writes row 0 in full as the defaults, and writes each later row only where it differs from row
' 0, plus its Find and Replace text. On load, OpenSearchCriteria reads the file and hands it to
' PrepareForOpenSearch. That routine splits each line with Extract and Remain and seeds every new
' row with a copy of row 0 before applying that row's own keys. The save and load must agree on
' key order, indentation and the blank line that ends each criterion. The helpers at the end read
' their arguments with ucArgStr or ucArgLng and hand back text through ucReturnStr.
Imports System.Drawing.Text
Imports System.IO
Imports System.IO.Packaging
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the file text joined with CR LF. Selection 0 writes everything, 1 stops after the
    ''' definitions, and 2 leaves out the definitions but keeps the criteria.
    ''' </summary>
    Private Function PrepareForSaveSearch(Optional ByVal Selection As Long = 0) As String

        Dim GeneralLines As New List(Of String)
        Dim CriterionLines As New List(Of String)
        Dim AllLines As New List(Of String)

        With TabDetails.SearchData(0)

            ' The three header comment lines appear only when CurrentCriteriaFile names a file
            ' that already exists on disk.
            If Len(CurrentCriteriaFile) > 0 AndAlso _
              New FileInfo(CurrentCriteriaFile).Exists Then
                AllLines.Add("# " & New FileInfo(CurrentCriteriaFile).Name _
                & " - solsaTix Transformation file")

                AllLines.Add("# This file was saved with " _
            & ProductNameAndVersion & " on " & Now.ToString)
                AllLines.Add("# Comment: " & TabDetails.SearchData(0).Comment)

            End If

            ' The ExternalKeywords lines are written verbatim, and the loader matches that key and
            ' does nothing with it.
            AllLines.AddRange( _
                                            {"", _
                                              "ExternalKeywords: Exclude, Comment, Selected, ParentChild, FindMode, OutputFile, BatchAction"})

            AllLines.Add("ExternalKeywords: Highlight, ForeColor, BackColor, FontName, FontSize, FontStyle")
            AllLines.Add("ExternalKeywords: FilterEndText, FilterSeparator, FilterSort, FilterStartText, FilterUnique")

            ' FindMode is written by name through ToString, and the loader turns it back with
            ' Enum.Parse.
            AllLines.AddRange({"", "FindMode: " & FindMode.ToString})

            If Not Selection = 2 Then _
            AllLines.AddRange({"", "# Definitions", DefinitionList(-1)})

            If Selection = 1 Then
                Return Join(AllLines.ToArray, vbCrLf)
            End If

            AllLines.AddRange({"", "# Search Criteria", ""})

            ' The same CriterionLines list is rebuilt for every row, and row 0's copy is kept in
            ' GeneralLines as the baseline for the rows after it.
            For CriteriaIndex As Integer = 0 To TabDetails.SearchData.Count - 1

                CriterionLines.Clear()
                Dim sd As SearchDataDetails = TabDetails.SearchData(CriteriaIndex)

                ' A last row with no find text is the empty slot for a new criterion and is not
                ' saved.
                If CriteriaIndex = TabDetails.SearchData.Count - 1 AndAlso sd.rtbFind.Text = "" Then
                    Exit For
                End If

                ' The order of these Add calls is the order the difference check in the pass below
                ' compares by, so every row must add the same keys in the same sequence.
                CriterionLines.Add("Criteria: " & CriteriaIndex)
                CriterionLines.Add("Enabled: " & sd.chkEnabled.Checked)
                CriterionLines.Add("Exclude: " & sd.Exclude)
                CriterionLines.Add("Comment: " & sd.Comment)
                CriterionLines.Add("Selected: " & sd.radioSelected.Checked)

                CriterionLines.Add("Highlight: " & sd.Highlight)

                ' Known colors are written by name and others as an ARGB integer. The loader tells
                ' the two apart by whether the value is numeric, so "ForeColor: Red" goes through
                ' FromName and "ForeColor: -16777216" goes through FromArgb.
                If sd.ForeColor.IsKnownColor Then

                    CriterionLines.Add("ForeColor: " & [Enum].GetName(GetType(KnownColor), sd.ForeColor.ToKnownColor))

                Else

                    CriterionLines.Add("ForeColor: " & sd.ForeColor.ToArgb)

                End If

                If sd.BackColor.IsKnownColor Then

                    CriterionLines.Add("BackColor: " & [Enum].GetName(GetType(KnownColor), sd.BackColor.ToKnownColor))

                Else

                    CriterionLines.Add("BackColor: " & sd.BackColor.ToArgb)

                End If

                ' Blank font keys keep the positions aligned with row 0. On load, an empty
                ' FontName means no font is built.
                If sd.Font Is Nothing Then
                    CriterionLines.Add("FontName: ")
                    CriterionLines.Add("FontSize: ")
                    CriterionLines.Add("FontStyle: ")
                Else

                    CriterionLines.Add("FontName: " & sd.Font.Name)
                    CriterionLines.Add("FontSize: " & sd.Font.Size)
                    ' The & operator writes the FontStyle enum as its number, for example 1 for
                    ' Bold, which the loader converts straight back to FontStyle.
                    CriterionLines.Add("FontStyle: " & sd.Font.Style)

                End If

                CriterionLines.Add("CaseSensitive: " & sd.CaseSensitive)

                CriterionLines.Add("FilterEndText: " & sd.FilterEndText)
                CriterionLines.Add("FilterSeparator: " & sd.FilterSeparator)
                CriterionLines.Add("FilterSort: " & sd.FilterSort)
                CriterionLines.Add("FilterStartText: " & sd.FilterStartText)
                CriterionLines.Add("FilterUnique: " & sd.FilterUnique)

                CriterionLines.Add("Min: " & sd.Min)
                CriterionLines.Add("Max: " & sd.Max)
                CriterionLines.Add("MinSoft: " & sd.MinSoft)
                CriterionLines.Add("MaxSoft: " & sd.MaxSoft)

                CriterionLines.Add("StartAfter: " & sd.StartAfter)
                CriterionLines.Add("StopAfter: " & sd.StopAfter)
                CriterionLines.Add("SkipOver: " & sd.SkipOver)

                CriterionLines.Add("ParentChild: " & sd.ParentChild)
                CriterionLines.Add("Pass: " & sd.Pass)
                CriterionLines.Add("PassOnce: " & sd.PassOnce)
                CriterionLines.Add("Precedence: " & sd.Precedence)
                CriterionLines.Add("RightToLeft: " & sd.RightToLeft)

                ' Row 0 supplies the defaults and gets no Find or Replace lines, so its
                ' CriterionLines has exactly GeneralLines.Count entries.
                If CriteriaIndex = 0 Then

                    For Each Line As String In CriterionLines

                        GeneralLines.Add(Line)

                    Next

                Else

                    ' The first line follows the key, and each further line is indented by the
                    ' key's width, six spaces for "Find: " and nine for "Replace: ". A find text
                    ' of "a" and "b" on two lines is saved as "Find: a" and "      b", and the
                    ' loader strips the indent with Mid(ln, 7) or Mid(ln, 10).
                    If sd.rtbFind.Lines.Count > 0 Then
                        CriterionLines.Add("Find: " & sd.rtbFind.Lines(0))
                    Else
                        CriterionLines.Add("Find: ")
                    End If

                    For iLine As Integer = 1 To sd.rtbFind.Lines.Count - 1

                        CriterionLines.Add("      " & sd.rtbFind.Lines(iLine))

                    Next

                    If sd.rtbReplace.Lines.Count > 0 Then
                        CriterionLines.Add("Replace: " & sd.rtbReplace.Lines(0))
                    Else
                        CriterionLines.Add("Replace: ")
                    End If

                    For iLine As Integer = 1 To sd.rtbReplace.Lines.Count - 1

                        CriterionLines.Add("         " & sd.rtbReplace.Lines(iLine))

                    Next

                End If

                ' A row with a Pass value above 0 is saved as just its number, comment and pass,
                ' with no settings and no Find or Replace text.
                If sd.Pass > 0 Then

                    AllLines.AddRange({"Criteria: " & CriteriaIndex, "Comment: " & sd.Comment, "Pass: " & sd.Pass})

                Else

                    For iLine As Integer = 0 To GeneralLines.Count - 1

                        ' Row 0 holds the defaults, so another row writes a line only if it
                        ' differs from row 0 and has at least one character after ": ". For
                        ' example, "Min: 5" has its colon at 4 of 6 and passes, while "Comment: "
                        ' fails. If row 0 is disabled, every row writes its Enabled line. The
                        ' comparison goes by position, so CriterionLines and GeneralLines must be
                        ' built in the same order.
                        If CriteriaIndex = 0 OrElse ((GeneralLines(iLine) <> CriterionLines(iLine) AndAlso _
                        InStr(CriterionLines(iLine), ":") < Len(CriterionLines(iLine)) - 1) OrElse GeneralLines(iLine) = "Enabled: False") Then

                            AllLines.Add(CriterionLines(iLine))

                        End If

                    Next

                    ' Entries past the row 0 count are the Find and Replace lines, which are
                    ' written without comparison.
                    For iLine As Integer = GeneralLines.Count To CriterionLines.Count - 1

                        AllLines.Add(CriterionLines(iLine))

                    Next

                End If

                ' This blank line closes the criterion. The loader advances to the next row when
                ' it reads a blank line after a Criteria key.
                AllLines.Add("")

            Next

            AllLines.Add("# End Search")

            Return Join(AllLines.ToArray, vbCrLf)

        End With

    End Function

    ''' <summary>
    ''' CurrentCriteriaFile is set before the text is built, so the header lines are written only
    ''' when the chosen file already exists, that is, when it is being overwritten.
    ''' </summary>
    Private Sub btnCriteriaSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCriteriaSave.Click

        If SaveCriteriaFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            CurrentCriteriaFile = SaveCriteriaFileDialog.FileName
            TransformPath = Path.GetDirectoryName(CurrentCriteriaFile)
            lblCriteriaFile.Text = CurrentCriteriaFile & " - " & TabDetails.SearchData(0).Comment
            File.WriteAllText(SaveCriteriaFileDialog.FileName, PrepareForSaveSearch)
        End If

    End Sub

    ''' <summary>
    ''' Copies settings and control states field by field. The font is replaced only when the
    ''' destination already has one, and the label font only when both labels have one.
    ''' </summary>
    Private Sub CopySearchData(ByVal SearchDataSource As SearchDataDetails, ByVal SearchDataDest As SearchDataDetails)

        With SearchDataDest

            If Not .Font Is Nothing Then .Font = SearchDataSource.Font
            .BackColor = SearchDataSource.BackColor
            .ForeColor = SearchDataSource.ForeColor
            .Highlight = SearchDataSource.Highlight

            .CaseSensitive = SearchDataSource.CaseSensitive
            .Min = SearchDataSource.Min
            .Max = SearchDataSource.Max
            .MinSoft = SearchDataSource.MinSoft
            .MaxSoft = SearchDataSource.MaxSoft
            .StartAfter = SearchDataSource.StartAfter
            .StopAfter = SearchDataSource.StopAfter
            .SkipOver = SearchDataSource.SkipOver
            .PassOnce = SearchDataSource.PassOnce
            .Exclude = SearchDataSource.Exclude
            .Since = SearchDataSource.Since
            .DateStart = SearchDataSource.DateStart
            .DateEnd = SearchDataSource.DateEnd
            .MaxHitsPerFile = SearchDataSource.MaxHitsPerFile
            .Attributes = SearchDataSource.Attributes
            .MinFileSize = SearchDataSource.MinFileSize
            .MaxFileSize = SearchDataSource.MaxFileSize
            .SearchFileName = SearchDataSource.SearchFileName
            .SearchFileContents = SearchDataSource.SearchFileContents
            .IncludeFiles = SearchDataSource.IncludeFiles
            .ExcludeFiles = SearchDataSource.ExcludeFiles

            .FilterStartText = SearchDataSource.FilterStartText
            .FilterSeparator = SearchDataSource.FilterSeparator
            .FilterEndText = SearchDataSource.FilterEndText
            .FilterSort = SearchDataSource.FilterSort
            .FilterUnique = SearchDataSource.FilterUnique

            .Pass = SearchDataSource.Pass
            .Precedence = SearchDataSource.Precedence
            .Rank = SearchDataSource.Rank
            .RightToLeft = SearchDataSource.RightToLeft
            .ResetMatches = SearchDataSource.ResetMatches

            .rtbFind.Text = SearchDataSource.rtbFind.Text
            .rtbReplace.Text = SearchDataSource.rtbReplace.Text
            .Comment_ = SearchDataSource.Comment_

            .radioSelected.Checked = SearchDataSource.radioSelected.Checked

            .chkEnabled.Checked = SearchDataSource.chkEnabled.Checked
            .lblColor.BackColor = SearchDataSource.lblColor.BackColor
            .lblColor.ForeColor = SearchDataSource.lblColor.ForeColor

            If Not .lblColor.Font Is Nothing AndAlso _
            Not SearchDataSource.lblColor.Font Is Nothing Then

                .lblColor.Font = SearchDataSource.lblColor.Font

            End If

        End With

    End Sub

    Private Sub CopySearchData(ByVal FromIndex As Integer, ByVal ToIndex As Integer)

        CopySearchData(TabDetails.SearchData(FromIndex), TabDetails.SearchData(ToIndex))

        ' Copying from the defaults row blanks the comment, so new criteria do not inherit it.
        If FromIndex = 0 Then _
        TabDetails.SearchData(ToIndex).Comment_ = ""

    End Sub

    ''' <summary>
    ''' Parses criteria file text into the rows. With SkipForm, no row controls are added, and the
    ''' selection and definitions are not applied.
    ''' </summary>
    Private Sub PrepareForOpenSearch(ByVal Def As String, Optional ByVal SkipForm As Boolean = False)

        Dim CriteriaIndex As Integer
        Dim ValTxt As String = ""
        Dim FontNm As String = ""
        Dim CriteriaParamValue As Integer
        Dim FmtImported As Boolean
        Dim FindText As Boolean
        Dim ReplaceText As Boolean
        Dim FontSz As Single
        Dim iFind As Integer
        Dim sDef As String = ""

        ' Clears the criteria already shown before new rows are loaded.
        If SkipForm = False Then _
        lblCloseCriteria_Click(lblCloseCriteria, New EventArgs)

        ' Flags the definitions to be reloaded after the criteria change.
        TabDetails.MustReloadDefinitions = True

        ' Splits on CR LF, the separator the save writes.
        For Each ln As String In Def.Split({vbCrLf}, StringSplitOptions.None)

            ' The value is everything after the first colon, trimmed, so a Find text such as "a:b"
            ' keeps its own colon.
            ValTxt = Remain(ln, ":").Trim

            CriteriaParamValue = 0
            ' Numeric keys read CriteriaParamValue, and a value that is not numeric leaves it at
            ' 0.
            If IsNumeric(ValTxt) Then _
            CriteriaParamValue = Val(ValTxt)

            With TabDetails.SearchData(CriteriaIndex)

                Select Case Extract(ln, ":").Trim

                    Case "CaseSensitive" : .CaseSensitive = ValTxt
                    Case "Comment" : .Comment = ValTxt
                    Case "Criteria"

                        ' FmtImported records that a criterion block is open, so that the next
                        ' blank line closes it.
                        FmtImported = True

                        If CriteriaIndex > 0 _
                        Then

                            ' A new criterion starts as a copy of row 0 before its own keys
                            ' override it. This restores the values the save left out because they
                            ' equal the defaults.
                            TabDetails.SearchData.Add(New SearchDataDetails)
                            CopySearchData(0, CriteriaIndex)

                        End If

                    Case "Enabled" : .chkEnabled.Checked = ValTxt
                    Case "Exclude" : .Exclude = ValTxt
                    Case "ExternalKeywords"
                    Case "FindMode" : Dim newFindMode As FindModeEnum = _
                        [Enum].Parse(GetType(FindModeEnum), ValTxt)

                        If Not FindMode = newFindMode Then
                            FindMode = newFindMode
                        End If

                    ' The last criterion marked Selected wins. Row 0 is not reselected after
                    ' loading, because iFind must be above 0.
                    Case "Selected" : If CBool(ValTxt) Then iFind = CriteriaIndex
                    Case "Highlight"
                        .Highlight = ValTxt
                        If .Highlight = False Then
                            .lblColor.ForeColor = Control.DefaultForeColor
                            .lblColor.BackColor = Control.DefaultBackColor
                            If Not .lblColor.Font Is Nothing Then _
                            .lblColor.Font = Control.DefaultFont
                        End If

                    ' A value of 0, which includes any color name, selects FromName, and any other
                    ' number is treated as an ARGB value.
                    Case "ForeColor"
                        If CriteriaParamValue = 0 Then
                            .ForeColor = Drawing.Color.FromName(ValTxt)
                        Else
                            .ForeColor = Drawing.Color.FromArgb(CriteriaParamValue)
                        End If

                    Case "BackColor"
                        If CriteriaParamValue = 0 Then
                            .BackColor = Drawing.Color.FromName(ValTxt)
                        Else
                            .BackColor = Drawing.Color.FromArgb(CriteriaParamValue)
                        End If

                    Case "FilterEndText" : .FilterEndText = ValTxt
                    Case "FilterSeparator" : .FilterSeparator = ValTxt
                    Case "FilterSort" : .FilterSort = ValTxt
                    Case "FilterStartText" : .FilterStartText = ValTxt
                    Case "FilterUnique" : .FilterUnique = ValTxt
                    ' Name and size are held in locals, and the font is built only when FontStyle
                    ' arrives. That relies on the save writing FontName, FontSize and FontStyle in
                    ' that order.
                    Case "FontName" : FontNm = ValTxt
                    Case "FontSize" : FontSz = CriteriaParamValue
                    Case "FontStyle"
                        If FontNm <> "" Then
                            Dim FontSt As FontStyle = CriteriaParamValue
                            .Font = New Font(FontNm, FontSz, FontSt)
                        End If

                    Case "Min" : .Min = CriteriaParamValue
                    Case "Max" : .Max = CriteriaParamValue
                    Case "MinSoft" : .MinSoft = CriteriaParamValue
                    Case "MaxSoft" : .MaxSoft = CriteriaParamValue
                    Case "StartAfter" : .StartAfter = CriteriaParamValue
                    Case "StopAfter" : .StopAfter = CriteriaParamValue
                    Case "SkipOver" : .SkipOver = ValTxt
                    Case "ParentChild" : .ParentChild = CriteriaParamValue
                    Case "Pass" : .Pass = CriteriaParamValue
                    Case "PassOnce" : .PassOnce = ValTxt
                    Case "Precedence" : .Precedence = CriteriaParamValue
                    Case "RightToLeft" : .RightToLeft = ValTxt

                    ' A Find or Replace key starts that text and switches on collection of the
                    ' indented continuation lines that follow.
                    Case "Find" : .rtbFind.Text = ValTxt : FindText = True
                    Case "Replace" : .rtbReplace.Text = ValTxt : ReplaceText = True


                    Case Else
                        ' Replace is checked first because its lines follow the Find lines. The
                        ' first line without five leading spaces ends the collection, and that
                        ' line itself is dropped, as the blank line after a criterion is.
                        If ReplaceText Then
                            If ln.StartsWith("     ") Then
                                .rtbReplace.Text &= vbLf & Mid(ln, 10)
                            Else
                                ReplaceText = False
                            End If
                        ElseIf FindText Then
                            If ln.StartsWith("     ") Then
                                .rtbFind.Text &= vbLf & Mid(ln, 7)
                            Else
                                FindText = False
                            End If
                        Else

                            ' Any line left over that is not a "# " comment, blank lines included,
                            ' is added to the definitions text.
                            If Not ln.StartsWith("# ") Then

                                sDef &= ln & vbLf

                            ElseIf Not ln.StartsWith("# ") AndAlso _
                            Not ln = "" Then

                                MsgBox("Invalid criteria property!" _
                                & vbLf & vbLf & ln)

                            End If

                        End If

                End Select

            End With

            '-------------------------------------------------------------------

            If FmtImported AndAlso ln = "" Then

                ' Building the row controls and resizing happen only when the form is being
                ' updated, but the row index advances in both modes.
                If SkipForm = False Then
                    AddSearchCriteria(CriteriaIndex)
                    Call ProportionallyResizeCriteria()
                End If
                FmtImported = False
                CriteriaIndex += 1

            End If

        Next

        ' After the loop, CriteriaIndex points one past the last loaded criterion, which is the
        ' spare row.
        If SkipForm = False Then
            ' The spare row after the last criterion takes the defaults from row 0.
            CopySearchData(0, CriteriaIndex)
            If iFind > 0 Then _
            TabDetails.SearchData(iFind).radioSelected.Checked = True

            ' The definitions are applied with leading and trailing spaces and line feeds trimmed,
            ' which removes the blank lines gathered around them.
            UpdateSearchTable(iFind)
            UpdateDefinitionGrid(sDef.Trim((" " & vbLf).ToCharArray), False)
        End If

    End Sub

    ''' <summary>
    ''' Loads the file only if it contains a "# Definitions" line and then returns "". Otherwise it
    ''' returns the raw text without changing the rows, but the label and the save dialog's file
    ''' name are already set to the new file.
    ''' </summary>
    Private Function OpenSearchCriteria(ByVal FileName As String) As String

        mnu_uCalcPatterns.Checked = True

        btnFind.HideDropDown()

        CurrentCriteriaFile = FileName
        lblCriteriaFile.Text = CurrentCriteriaFile & " - " & TabDetails.SearchData(0).Comment

        SaveCriteriaFileDialog.FileName = FileName

        Dim Def As String = File.ReadAllText(FileName)

        ' A file saved with Selection 2 has no "# Definitions" line, so it is returned as text
        ' here rather than parsed.
        If Def.Contains(vbLf & "# " & "Definitions") Then

            PrepareForOpenSearch(Def)

            Return ""

        Else

            Return Def

        End If

    End Function

    Private Sub btnCriteriaOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCriteriaOpen.Click

        ' The return value of OpenSearchCriteria is not used here, so a file without definitions
        ' changes only the file name and label.
        If OpenCriteriaFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then

            OpenSearchCriteria(OpenCriteriaFileDialog.FileName)
            TransformPath = Path.GetDirectoryName(OpenCriteriaFileDialog.FileName)
            txtFind_nth.Text = ""
            lblTotalFound.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' The definitions panel is hidden whenever the button is unchecked.
    ''' </summary>
    Private Sub btnShowDefinitions_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowDefinitions.CheckedChanged
        splitCriteriaAndDefinitions.Panel2Collapsed = _
        Not btnShowDefinitions.Checked
    End Sub

    ''' <summary>
    ''' The FormLoaded guard stops the mask from being copied into row 0 while the form is still
    ''' being set up.
    ''' </summary>
    Private Sub txtFileMask_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileMask.TextChanged

        If FormLoaded Then TabDetails.SearchData(0).IncludeFiles = txtFileMask.Text

    End Sub

    ''' <summary>
    ''' Returns the text before the first delimiter, or the whole text if there is none.
    ''' Extract("Min: 5", ":") gives "Min".
    ''' </summary>
    Private Function Extract(ByVal MainText As String, _
                                ByVal Delimiter As String) As String

        Dim DelimiterPosition As Integer = InStr(MainText, Delimiter)
        If DelimiterPosition > 0 Then
            Extract = Microsoft.VisualBasic.Left(MainText, DelimiterPosition - 1)
        Else
            Extract = MainText
        End If

    End Function

    ''' <summary>
    ''' Returns the text after the first delimiter, or "" if there is none. Remain("Min: 5", ":")
    ''' gives " 5", which callers trim.
    ''' </summary>
    Private Function Remain(ByVal MainText As String, _
                                ByVal Delimiter As String) As String

        Dim DelimiterPosition As Integer = InStr(MainText, Delimiter)
        If DelimiterPosition > 0 Then
            Remain = Mid(MainText, DelimiterPosition + Len(Delimiter))
        Else
            Remain = ""
        End If

    End Function

    ''' <summary>
    ''' Looks for the file as given, then in each solsaTixPath folder, then in the folder of
    ''' PreviousTabFileName. A miss returns the name unchanged when SilentOnMissingFile is set;
    ''' otherwise it shows a message and returns "".
    ''' </summary>
    Private Function CheckuCalcPath(ByVal solsaTixFileName As String, ByVal Optional SilentOnMissingFile As Boolean = False) As String

        If File.Exists(solsaTixFileName) Then _
        Return solsaTixFileName

        For Each IncludePath As String In uCalcPath

            If File.Exists(Path.Combine(IncludePath, solsaTixFileName)) Then _
            Return Path.Combine(IncludePath, solsaTixFileName)

        Next

        If File.Exists(TabDetails.PreviousTabFileName) Then

            Dim PreviousPath As New FileInfo(TabDetails.PreviousTabFileName)
            Dim fname As String = Path.Combine(PreviousPath.DirectoryName, solsaTixFileName)
            If File.Exists(fname) Then _
            Return fname

        End If

        ' Silent mode hands back the unresolved name so the caller can still use it as a mask or
        ' report the miss itself.
        If SilentOnMissingFile Then Return solsaTixFileName

        MsgBox("File not found: " & solsaTixFileName)

        Return ""

    End Function

    ''' <summary>
    ''' Opens the package named by argument 1 read-only, reads the part whose relative URI is
    ''' argument 2, and returns its text with CR LF turned into LF.
    ''' </summary>
    Sub UnpackFile_uc(ByVal Expr As Integer)

        Using pkg As Package = Package.Open(uCalcVBNET.ucArgStr(Expr, 1), FileMode.Open, FileAccess.Read)

            uCalcVBNET.ucReturnStr(Expr, New StreamReader(pkg.GetPart(New Uri(uCalcVBNET.ucArgStr(Expr, 2), UriKind.Relative)).GetStream()).ReadToEnd.Replace(vbCrLf, vbLf))

        End Using

    End Sub

#Disable Warning IDE1006 ' Naming Styles
    Sub FileText(ByVal Expr As Integer)
        ' FileText(<file name or mask>) returns the text of all matching files, or a "not found" message.
#Enable Warning IDE1006 ' Naming Styles

        ' The lookup is silent, so a wildcard mask, which File.Exists never matches, passes
        ' through unchanged to the folder search below.
        Dim solsaTixFileName As String = CheckuCalcPath(uCalcVBNET.ucArgStr(Expr, 1), True)

        Dim iCount As Integer
        Dim result As String = ""

        Dim fileName As String = ""
        ' The name is split at the last backslash or slash. For example, "C:\logs\*.txt" gives
        ' "C:\logs\" and "*.txt". A bare name searches the current folder, and a trailing
        ' separator takes every file.
        Dim ifileNameLength As Integer = solsaTixFileName.LastIndexOfAny({"\"c, "/"c}) + 1
        Dim DirName As String = Microsoft.VisualBasic.Left(solsaTixFileName, ifileNameLength)
        fileName = Mid(solsaTixFileName, ifileNameLength + 1)

        If DirName = "" Then DirName = "."
        If fileName = "" Then fileName = "*"

        ' Any exception from listing or reading resets the count to zero, so text already gathered
        ' is replaced by the not-found message. Matching files are joined with no separator
        ' between them.
        Try

            For Each found As String In Directory.GetFiles(DirName, fileName)

                iCount += 1
                result &= File.ReadAllText(found).Replace(vbCrLf, vbLf)

            Next

        Catch ex As Exception

            iCount = 0

        End Try

        If iCount < 1 Then result = "[File(s) not found: " & solsaTixFileName & "]"

        uCalcVBNET.ucReturnStr(Expr, result)

    End Sub

#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Argument 1 picks the operation and argument 2 is the path. A number outside -1 to 6 returns
    ''' "".
    ''' </summary>
    Sub Path_uc(ByVal Expr As Integer)
#Enable Warning IDE1006 ' Naming Styles

        Dim FunctionNumber As Integer = uCalcVBNET.ucArgLng(Expr, 1)
        Dim FileName As String = uCalcVBNET.ucArgStr(Expr, 2)
        Dim Result As String = ""

        Select Case FunctionNumber

            Case -1 : Result = Path.GetTempPath
            Case 0 : Result = AppDomain.CurrentDomain.BaseDirectory
            Case 1 : Result = Path.GetDirectoryName(FileName)
            Case 2 : Result = Path.GetFileName(FileName)
            Case 3 : Result = Path.GetFullPath(FileName)
            Case 4 : Result = Path.GetExtension(FileName)
            Case 5 : Result = Path.GetFileNameWithoutExtension(FileName)
            ' The random name is appended with no separator, so the argument should end in a
            ' folder separator or a prefix. GetRandomFileName yields eight characters, a dot and
            ' three characters.
            Case 6 : Result = FileName & Path.GetRandomFileName

        End Select

        uCalcVBNET.ucReturnStr(Expr, Result)

    End Sub

    ''' <summary>
    ''' Concatenates the text of every part in the package named by argument 1 whose URI starts with
    ''' argument 2. Matching ignores case, each part ends with two line feeds, and parts appear in
    ''' the order the package lists them.
    ''' </summary>
    Sub UnpackFiles_uc(ByVal Expr As Integer)

        Dim inner As String = ""

        Using pkg As Package = Package.Open(uCalcVBNET.ucArgStr(Expr, 1), FileMode.Open, FileAccess.Read)

            For Each part As PackagePart In pkg.GetParts

                ' Part URIs begin with "/", so the prefix in argument 2 must start with "/" to
                ' match anything.
                If part.Uri.ToString.ToLower.StartsWith(uCalcVBNET.ucArgStr(Expr, 2).ToLower) Then
                    inner &= New StreamReader(pkg.GetPart(New Uri(part.Uri.ToString, UriKind.Relative)).GetStream()).ReadToEnd.Replace(vbCrLf, vbLf) & vbLf & vbLf
                End If

            Next

        End Using

        uCalcVBNET.ucReturnStr(Expr, inner)

    End Sub

End Class
