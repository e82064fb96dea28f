Imports System.IO

Partial Public Class frmSearch
    Inherits Form

    ''' <summary>
    ''' Argument 1 is a date/time format pattern applied to the current moment, and the formatted
    ''' text becomes the script call's string result; for example, a pattern of "HH:mm" returns the
    ''' current hour and minute.
    ''' </summary>
    Public Sub TimeStamp(ByVal Expr As Integer)
        uCalcVBNET.ucReturnStr(Expr, Format(Now(), ucArgStr(Expr, 1)))
    End Sub
    ''' <summary>
    ''' Argument 2 is a transformation handle, as made by TransformationHandle, and argument 3 is a
    ''' highlight flag. The handle's error-string slot serves as storage: it first holds a
    ''' "FileName:&lt;path&gt;" marker, and the first call replaces that marker with the loaded file
    ''' text.
    ''' </summary>
    Private Sub Transform(ByVal Expr As Integer)
        Dim TransformExpr As String

        Dim Highlight As Integer
        Dim Transformation As Integer
        Dim ErrorString As String
        Transformation = ucArgLng(Expr, 2)
        Highlight = ucArgLng(Expr, 3)

        ' The slot holds either the pending "FileName:" marker or the transform text loaded by an
        ' earlier call.
        ErrorString = uCalcVBNET.uCalcStr(uCalcEnum.um_ErrorString, "", 0, 0, 0, Transformation)
        TransformExpr = ErrorString
        If ErrorString.StartsWith("FileName") Then
            Dim FilePath As String
            ' An empty result from CheckuCalcPath means the file could not be resolved, and the
            ' sub then returns without setting any result for the script.
            FilePath = CheckuCalcPath(Remain(ErrorString, ":"), False)
            If FilePath.Length = 0 Then Exit Sub

            TransformExpr = File.ReadAllText(FilePath)

            ' Overwriting the marker with the file text makes the StartsWith test fail on later
            ' calls with the same handle, so the file is not read and run again, unless its text
            ' itself begins with "FileName".
            uCalcVBNET.uCalc(uCalcEnum.um_SetErrorString, TransformExpr, 0, 0, 0, Transformation)

            uCalcVBNET.uCalc(uCalcEnum.um_Calculate, "EvalSpace: #", uCalcVBNET.uCalc(uCalcEnum.um_EvalSpaceChar, "", 0, 0, 0, 0), 0, 0, Transformation)
            ' The part before "# Search Criteria" is run and its stream popped before the part
            ' after the marker is run, so the two halves execute separately and in this order.
            uCalcVBNET.ucRun("Code", Extract(TransformExpr, "# Search Criteria"), 0, Transformation)
            uCalcVBNET.uCalc(uCalcEnum.um_PopStream, "", 0, 0, 0, Transformation)
            uCalcVBNET.ucRun("Code", Remain(TransformExpr, "# Search Criteria"), 0, Transformation)
        End If

        ' Argument 1 is the text to transform. It is pushed as script code, and the transformed
        ' output is returned as the script call's string result.
        uCalcVBNET.uCalc(uCalcEnum.um_PushScriptCode, ucArgStr(Expr, 1), 0, 0, 0, Transformation)
        uCalcVBNET.ucReturnStr(Expr, uCalcVBNET.uCalcStr(uCalcEnum.um_TransformScript, "", 0, 0, 0, Transformation))

        ' Highlight is an Integer, so any nonzero value counts as true here.
        If Highlight Then

            'don't highlight all since bookmarks were included in the transform
            TabDetails.IsHighlighted = True

            ' TransformExpr is the loaded file text when the file block ran; otherwise it is the
            ' error string as it was found. The match results are then cached under the same
            ' handle.
            PrepareForOpenSearch(TransformExpr, True)
            SaveMatchCache(Transformation)

        End If

    End Sub
    ''' <summary>
    ''' Creates a transformation and only records "FileName:" plus argument 1 in its error string,
    ''' leaving the actual file loading to the first Transform call that uses the returned handle.
    ''' </summary>
    Sub TransformationHandle(ByVal Expr As Integer)
        Dim Transformation As Integer
        Transformation = uCalcVBNET.uCalc(uCalcEnum.um_NewTransformation, "", 0, 0, 0, 0)
        uCalcVBNET.uCalc(uCalcEnum.um_SetErrorString, "FileName:" & ucArgStr(Expr, 1), 0, 0, 0, Transformation)
        uCalcVBNET.ucReturnLng(Expr, Transformation)
    End Sub
    ''' <summary>
    ''' Dispatches script commands. Argument 1 names the action, argument 2 is an integer whose
    ''' nonzero value means on, and argument 3 is a string value. Value is always returned: it is
    ''' unchanged unless a case (GetText, GetRtf, OpenTransform) replaces it, and unknown names do
    ''' nothing except echo it back.
    ''' </summary>
    Public Sub DoSet(ByVal Expr As Integer)
        ' Handlers that don't check which control raised them get a plain object, while
        ' MultiSearch and FindPrevious/FindNext pass the real buttons because their shared
        ' handlers need the sender.
        Dim Sender As New Object

        Dim Initialization As New System.EventArgs

        Dim Condition As Integer
        Dim Correct As Boolean

        Dim Value As String
        Dim Item As String

        Condition = ucArgLng(Expr, 2)

        Correct = Condition <> 0

        Value = ucArgStr(Expr, 3)
        Item = ucArgStr(Expr, 1)
        Select Case Item
            Case "MultiSearch"
                If Correct Then
                    btnMultiSearch_Click(btnMultiSearchOpen, Initialization)
                Else
                    btnMultiSearch_Click(btnMultiSearchClose, Initialization)
                End If

            Case "SharedSearch"
                btnCommonSearch.Checked = Correct

            Case "ShowDefinitions"
                splitCriteriaAndDefinitions.Panel2Collapsed = Not Correct

            Case "ShowFiles"
                btnFileListToggle.Checked = Correct

            Case "ShowProperties"
                btnProperties.Checked = Correct

            Case "HighlightResults"
                mnuHighlightResults.Checked = Correct

            Case "SearchAsYouType"
                mnuIncrementalSearch.Checked = Correct

            Case "CaseSensitive"
                mnuCaseSensitive.Checked = Correct

            Case "WholeWord"
                mnuWholeWord.Checked = Correct

            Case "uCalcPatterns"
                mnu_uCalcPatterns.Checked = Correct

            Case "ClickFind"
                btnFind_ButtonClick(Sender, Initialization)

            Case "ReplaceNext"
                FindMode = FindModeEnum.Replace
                btnFind_ButtonClick(Sender, Initialization)


            Case "ReplaceAll"
                btnReplaceAll_Click(Sender, Initialization)

            Case "SearchIn"
                cmbSearchIn.Text = Value

            Case "JumpToNth"
                ' With a zero flag this only stores Value in the box. With a nonzero flag it jumps
                ' to the number already in the box and ignores Value. For example, ("JumpToNth",
                ' 0, "5") followed by ("JumpToNth", 1, "") goes to the fifth match. CInt throws if
                ' the box isn't numeric.
                If Condition = 0 Then
                    txtFind_nth.Text = Value
                Else
                    Find(JumpTo_nth, CInt(txtFind_nth.Text), 1, -1, uc_Find)
                End If

            Case "FindMode"
                ' Value must exactly match a FindModeEnum member name, otherwise Enum.Parse
                ' throws.
                FindMode = CType([Enum].Parse(GetType(FindModeEnum), Value), FindModeEnum)

            Case "FindFirst"
                ' The nth argument is 1 here for the first match, while FindLast passes -1 for the
                ' last.
                Find(JumpTo_nth, 1, 1, -1, uc_Find)
            Case "FindPrevious"
                btnFindPrevorNext_Click(btnFindPrevious, Initialization)
            Case "FindNext"
                btnFindPrevorNext_Click(btnFindNext, Initialization)
            Case "FindLast"
                Find(JumpTo_nth, -1, 1, -1, uc_Find)

            Case "FindWrap"
                chkFindWrap.Checked = Correct

            Case "NewFile"
                CreateNewTab("", "")
            Case "OpenFile"
                If File.Exists(Value) Then
                    CreateNewTab(Value, "")
                End If

            Case "CloseFile"
                ' While a tab is still being created, no tab is closed here; only the
                ' CloseFileFromScript flag is set.
                If Not IsCreatingTab Then
                    CloseTab(tabAllFiles.SelectedIndex)
                Else
                    CloseFileFromScript = True
                End If
            ' SaveFile is accepted but performs no action.
            Case "SaveFile"
            Case "OpenTransform", "OpenSearchCriteria"
                ' Value takes OpenSearchCriteria's return value, so that value is what the script
                ' receives.
                Value = OpenSearchCriteria(CheckuCalcPath(Value, False))
            Case "SaveTransform", "SaveSearchCriteria"
                btnCriteriaSave_Click(Sender, Initialization)
            Case "GetText"
                Value = TabDetails.rtbCurrentText.Text
            Case "GetRtf"
                Value = TabDetails.rtbCurrentText.Rtf
            Case "SetText"
                TabDetails.rtbCurrentText.Text = Value
            Case "SetRtf"
                TabDetails.rtbCurrentText.Rtf = Value

            Case "WordWrap"
                TabDetails.rtbCurrentText.WordWrap = Correct

            Case "ShowLineNumber"
                ' The setting is stored as the opposite of the wanted state just before the
                ' line-number label's click handler runs; keep this pairing in step with that
                ' handler.
                TabDetails.Settings.ShowLineNumbers = Not Correct
                lblLineNumbers_Click(Sender, Initialization)

            Case "ClearecentFiles"
                NodeRecentFiles.Nodes.Clear()

            Case "ClearFilesFound"
                NodeTempFilesFound.Nodes.Clear()

            Case "SelectTab"
                ' SelectTab reads the integer argument 2, not the string Value.
                tabAllFiles.SelectedIndex = Condition

        End Select
        uCalcVBNET.ucReturnStr(Expr, Value)
    End Sub
    ''' <summary>
    ''' Splits the leading "Category:" off LinesOfCode and returns the block that follows. The block
    ''' is the first line plus any following lines that start with a space or are blank. Both ByRef
    ''' arguments are changed: LinesOfCode loses everything consumed. For example, "P: a" CRLF "  b"
    ''' CRLF "N: c" gives Category "P", returns "a" CRLF "  b", and leaves "N: c".
    ''' </summary>
    Function GetCodeBlock(ByRef LinesOfCode As String, ByRef Category As String) As String
        Dim ThisLine As String
        GetCodeBlock = ""

        Category = Extract(LinesOfCode, ":")
        LinesOfCode = Remain(LinesOfCode, ":")

        Do
            ThisLine = Extract(LinesOfCode, vbCrLf)
            LinesOfCode = Remain(LinesOfCode, vbCrLf)

                GetCodeBlock &= ThisLine & vbCrLf

        Loop Until Len(LinesOfCode) = 0 OrElse (Asc(LinesOfCode) <> 32 AndAlso Asc(LinesOfCode) <> 13)
        ' Trimming removes the leading space after the colon and the trailing CRLF, at both ends.
        GetCodeBlock = GetCodeBlock.Trim((" " & vbCrLf).ToCharArray)
        Return GetCodeBlock

    End Function


    ''' <summary>
    ''' Compares the first four dash-separated fragments of the entered code with the hexadecimal
    ''' form of the four keys, and all four must match. On success it registers the library license
    ''' codes and stores the entered code in GeneralSettings.License.
    ''' </summary>
    Private Sub CheckLicenseCode(ByVal UserEnteredCode As String)
        Dim Keys() As Integer
        Dim CheckFragments() As String
        Dim i As Integer

        Dim HashCode As String

        ' Appending "-0-0-0-0" guarantees at least four fragments, so indexing never goes out of
        ' range on empty or short input; for example, "" splits into "", "0", "0", "0", "0".
        CheckFragments = (UserEnteredCode & "-0-0-0-0").Split("-")
        HashCode = ""

        '********************************************************************************
        '********************See Generate Code with New Key Pad*************************
        '********************************************************************************

        Keys = {111111, 222222, 333333, 444444}

        ' The result starts true and any mismatch clears it. Fragments after the fourth are never
        ' compared.
        IsLicensed = True
        For i = 0 To Keys.Count - 1
            If CheckFragments(i) <> Hex(Keys(i)) Then
                IsLicensed = False
            End If
        Next

        If IsLicensed Then
            ucLicense(uCalcEnum.um_SetLicenseCode, 199043275, 101983275, 201300558, 0)
            ucLicense(uCalcEnum.um_SetLicenseCodeEx87, 188177941, 195028534, 201300718, 0)
            ucLicense(uCalcEnum.um_SetLicenseCodeEx88, 151888849, 165465430, 201300259, 0)
            ucLicense(uCalcEnum.um_SetLicenseCodeEx89, 129962134, 103983235, 201300876, 0)
            ucLicense(uCalcEnum.um_SetLicenseCodeEx86, 175401193, 143823421, 201300153, 0)
            GeneralSettings.License = UserEnteredCode
        Else
            ' No message is shown for an empty code or for "Demo", so a missing license fails
            ' silently.
            If Not IsLicensed And UserEnteredCode.Length > 0 And Not UserEnteredCode = "Demo" Then
                MsgBox("The license code you have entered for " & ProductNameAndVersion & " is incorrect.  Check to make sure you are licensed for the current version.", MsgBoxStyle.Exclamation, "uCalc license error")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the general settings as "Key: value" lines joined by CRLF, in the form RunSetup
    ''' parses. Window, search and tab state are not written here, even though RunSetup accepts
    ''' them.
    ''' </summary>
    Public Sub SaveSetup()
        Dim AutoColor As String = ""
        For Each ListColor As Color In GeneralSettings.AutoColorIncrementList
            ' Each color name is prefixed with ", ", and TrimStart removes the leading separator,
            ' so Red and Blue become "Red, Blue", which RunSetup splits on commas and trims.
            AutoColor &= ", " & ListColor.Name
        Next

        Dim SetupLines As New List(Of String)
        SetupLines.Add("License: " & GeneralSettings.License)
        SetupLines.Add("AutoColor: " & GeneralSettings.AutoColorIncrement)

        SetupLines.Add("AutoColorList: " & AutoColor.TrimStart(" "c, ","c))
        SetupLines.Add("uCalcPath: " & GeneralSettings.uCalcPath)
        SetupLines.Add("TransformPath: " & GeneralSettings.TransformDialogStartingDirectory)
        SetupLines.Add("BackupFileName: " & GeneralSettings.BackupFileNameFormula)
        SetupLines.Add("StatsFileName: " & GeneralSettings.StatsFileNameFormula)
        SetupLines.Add("BatchParameters: " & GeneralSettings.BatchParameters)
        SetupLines.Add("IPCMemorySize: " & GeneralSettings.IPC_MemorySize)
        ' Booleans are written as True/False, which CBool in RunSetup reads back.
        SetupLines.Add("PreserveSession: " & GeneralSettings.PreserveSession)
        SetupLines.Add("WordWrap: " & GeneralSettings.WordWrap)

        ' WriteAllText replaces the whole file on each save.
        File.WriteAllText(SetupFile, Join(SetupLines.ToArray, vbCrLf))

    End Sub

    ''' <summary>
    ''' Applies a setup file line by line. Each line is split at its first colon into key and value.
    ''' "RecentFiles" starts a section that runs until a blank line, and "# Definitions" collects
    ''' lines until "# End Search". Line order matters: OpenAs applies to later OpenFile lines, and
    ''' text and selection keys act on whichever tab is current. The SelectedTab value is handed
    ''' back through the ByRef argument. A missing file changes nothing.
    ''' </summary>
    Public Sub RunSetup(ByVal FileName As String, ByRef SelectedTab As Integer)
        Dim SetupText As String
        Dim SetupLine As String = ""
        Dim Value As String = ""
        Dim InRecentFiles As Boolean
        Dim InDefinitions As Boolean
        Dim OpenAs As String = ""
        Dim ShortPath As String
        Dim UnSubstitutedPath As String

        If Not File.Exists(FileName) Then
            Exit Sub
        End If

        SetupText = File.ReadAllText(FileName)

        ' Lines are split only on CRLF, so a file using bare LF would be read as one line.
        For Each SetupLine In SetupText.Split({vbCrLf}, StringSplitOptions.None)
            If InRecentFiles Then
                ' Recent-file entries that no longer exist, or are already in the tree, are
                ' skipped; a blank line ends the section and is not processed further.
                If File.Exists(SetupLine) Then
                    If Not NodeRecentFiles.Nodes.ContainsKey(SetupLine) Then AddFileToTree(NodeRecentFiles, SetupLine, "")
                End If
                If SetupLine = "" Then InRecentFiles = False
                Continue For
            End If

            If InDefinitions Then
                If SetupLine = "# End Search" Then
                    InDefinitions = False
                    ' Value holds only the lines gathered since "# Definitions" reset it, because
                    ' the key parsing below is skipped while inside the section.
                    PrepareForOpenSearch(Value, False)
                Else
                    Value &= SetupLine & vbCrLf
                End If
                Continue For
            End If

            Value = Remain(SetupLine, ":").Trim

            Select Case Extract(SetupLine, ":").Trim

                Case "AutoColor"
                    GeneralSettings.AutoColorIncrement = CBool(Value)

                Case "AutoColorList"
                    GeneralSettings.AutoColorIncrementList.Clear()
                    For Each ColorName As String In Value.Split(","c).ToList
                        GeneralSettings.AutoColorIncrementList.Add(Color.FromName(Trim(ColorName)))
                    Next

                Case "BackupFileName"
                    GeneralSettings.BackupFileNameFormula = Value

                Case "StatsFileName"
                    GeneralSettings.StatsFileNameFormula = Value

                Case "BatchParameters"
                    GeneralSettings.BatchParameters = Value

                Case "CaseSensitive"
                    mnuCaseSensitive.Checked = CBool(Value)

                Case "CommonSearch"
                    btnCommonSearch.Checked = CBool(Value)

                Case "FileList"
                    btnFileListToggle.Checked = CBool(Value)

                Case "FileMask"
                    txtFileMask.Text = Value

                Case "FilePath"
                    txtPath.Text = Value

                Case "FindMode"
                    FindMode = CType([Enum].Parse(GetType(FindModeEnum), Value), FindModeEnum)

                Case "FindText"
                    cmbFind.Text = Value

                Case "FindWrap"
                    chkFindWrap.Checked = CBool(Value)

                Case "Highlight"
                    mnuHighlightResults.Checked = CBool(Value)

                Case "IncrementalSearch"
                    mnuIncrementalSearch.Checked = CBool(Value)

                Case "IPCMemorySize"
                    GeneralSettings.IPC_MemorySize = CInt(Value)

                Case "License"
                    ' If the stored code fails, the About box lets the user enter another. A valid
                    ' code is saved at once, while an invalid one clears the library license.
                    If Not FormLoaded Then 'only check the license during the Form Loading event
                        CheckLicenseCode(Value)
                        If IsLicensed = False Then
                            AboutBox1.ShowDialog()
                            CheckLicenseCode(AboutBox1.txtLicenseCode.Text)
                            If IsLicensed Then
                                SaveSetup()
                            Else
                                ucLicense(uCalcEnum.um_ClearLicenseCode, 0, 0, 0, 0)
                            End If
                        End If
                    End If

                Case "MultiSearch"
                    MultiSearch = CBool(Value)

                Case "PreserveSession"
                    GeneralSettings.PreserveSession = CBool(Value)

                Case "Properties"
                    btnProperties.Checked = CBool(Value)

                Case "ReplaceText"
                    cmbReplace.Text = Value

                Case "SearchIn"
                    cmbSearchIn.Text = Value

                Case "SelectedTab"
                    SelectedTab = CInt(Value)

                Case "ShowDefinitions"
                    btnShowDefinitions.Checked = CBool(Value)

                Case "SplitCriteria"
                    splitCriteriaAndDefinitions.SplitterDistance = CInt(Value)

                Case "SplitFile"
                    splitFileAndSearch.SplitterDistance = CInt(Value)

                Case "SplitFilter"
                    splitFileNameAndFilter.SplitterDistance = CInt(Value)

                Case "SplitProperty"
                    splitAllAndPropertyGrid.SplitterDistance = CInt(Value)

                Case "SplitTabs"
                    splitSearchAndTabs.SplitterDistance = CInt(Value)

                Case "TransformPath"
                    TransformPath = Value

                ' The raw value, still containing "$AppPath\", is kept in GeneralSettings so that
                ' SaveSetup writes it unexpanded. Each semicolon-separated entry is expanded to a
                ' full path, added to uCalcPath, and joined into one string passed to the engine.
                ' For example, "$AppPath\lib; D:\x" gives the app's lib folder and D:\x.
                Case "uCalcPath"
                    GeneralSettings.uCalcPath = Value
                    UnSubstitutedPath = ""
                    ShortPath = ""
                    Do While Value.Length > 0
                        Value = Value.Replace("$AppPath\", AppDomain.CurrentDomain.BaseDirectory)
                        ShortPath = Path.GetFullPath(Trim(Extract(Value, ";")))
                        UnSubstitutedPath &= ShortPath & ";"
                        uCalcPath.Add(ShortPath)
                        Value = Remain(Value, ";")
                    Loop
                    uCalcVBNET.uCalc(uCalcEnum.um_Calculate, "Path: " & UnSubstitutedPath, 0, 0, 0, 0)

                Case "uCalcPatterns"
                    mnu_uCalcPatterns.Checked = CBool(Value)

                Case "WindowHeight"
                    Me.Height = CInt(Value)

                Case "WindowState"
                    ' The integer is converted implicitly to the form's WindowState enum.
                    Me.WindowState = CInt(Value)

                Case "WindowWidth"
                    Me.Width = CInt(Value)

                Case "WholeWord"
                    mnuWholeWord.Checked = CBool(Value)

                ' WordWrapMode and LineNumbers keys are accepted but ignored.
                Case "WordWrapMode"

                Case "DefinitionFile"
                    ' The raw line is split after ": ", with two spaces separating the file name
                    ' from the file types. For example, "DefinitionFile: a.uc  *.txt" gives
                    ' FileName "a.uc" and FileTypes "*.txt".
                    GeneralSettings.DefinitionFiles.Add(New DefinitionFileClass With {.FileName = Extract(Remain(SetupLine, ": "), "  "), .FileTypes = Remain(Remain(SetupLine, ": "), "  ")})

                Case "RecentFiles"
                    InRecentFiles = True

                Case "# Definitions"
                    InDefinitions = True
                    Value = ""

                Case "OpenAs"
                    OpenAs = Value

                Case "OpenFile"
                    ' A missing file still produces a new empty tab, so every OpenFile line
                    ' creates a tab.
                    If File.Exists(Value) Then
                        SetCurrentFileType(Value)
                        CreateNewTab(Value, OpenAs)
                    Else
                        CreateNewTab("", "")
                    End If
                Case "TextSelStart"
                    ' Selection values act on TabDetails, the current tab, so these lines must
                    ' come after the OpenFile line they belong to.
                    TabDetails.rtbCurrentText.SelectionStart = CInt(Value)

                Case "TextSelLength"
                    TabDetails.rtbCurrentText.SelectionLength = CInt(Value)

                Case "WordWrap"
                    GeneralSettings.WordWrap = CBool(Value)

                Case "LineNumbers"

                Case "Text"
                    ' Mid from character 7 skips the six characters of "Text: " and keeps the rest
                    ' untrimmed. Because lines are split on CRLF, only one line of text can be
                    ' restored this way.
                    TabDetails.rtbCurrentText.Text = Mid(SetupLine, 7)

            End Select
        Next

        ' This runs after every line has been processed, whether or not a TransformPath key
        ' appeared. It expands "$AppPath\" to the app's base directory and makes the path
        ' absolute.
        TransformPath = Path.GetFullPath(TransformPath.Replace("$AppPath\", AppDomain.CurrentDomain.BaseDirectory))

    End Sub


End Class
