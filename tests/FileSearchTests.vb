Imports System.IO
Imports System.IO.Packaging
Imports galraLix

''' <summary>The file tree, search in files on the PC, Open as, and the file criteria.</summary>
Public Class FileSearchTests
    Private ReadOnly W As frmSearch = Harness.Window
    ''' <summary>
    ''' A new folder for each test, made in SetUp and deleted in TearDown.
    ''' </summary>
    Private Folder As String

    <SetUp>
    Public Sub MakeFiles()
        ' The 32-digit "N" form of a new Guid gives each run a folder of its own under the temp
        ' path.
        Folder = Path.Combine(Path.GetTempPath, "galraLix-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(Folder, "sub"))
        File.WriteAllText(Path.Combine(Folder, "a.txt"), "alpha needle" & vbLf & "beta")
        File.WriteAllText(Path.Combine(Folder, "sub", "b.txt"), "needle one" & vbLf & "two needle")
        ' 13 bytes and no needle, so it never appears among the files found.
        File.WriteAllText(Path.Combine(Folder, "c.log"), "no match here")
        MakeDocx(Path.Combine(Folder, "d.docx"), "the needle in a document")
    End Sub

    <TearDown>
    Public Sub RemoveFiles()
        ' The window is shared by all tests, so the Search in choice and the file mask are put
        ' back before the next test starts.
        Harness.UI(Sub()
                       W.cmbSearchIn.SelectedIndex = 1
                       W.txtFileMask.Text = "*.*"
                   End Sub)
        ' Recursive, so the sub folder and the read-only file one test makes are removed too.
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>
    ''' Writes a package holding only the main document part, with one paragraph of Text. Text is
    ''' placed into the XML unescaped, so it must not contain "&lt;" or "&amp;".
    ''' </summary>
    Friend Shared Sub MakeDocx(ByVal FileName As String, ByVal Text As String)
        Using Pkg As Package = Package.Open(FileName, FileMode.Create)
            Dim Part As PackagePart = Pkg.CreatePart(New Uri("/word/document.xml", UriKind.Relative), "application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml")
            Using Writer As New StreamWriter(Part.GetStream())
                Writer.Write("<w:document xmlns:w=""http://schemas.openxmlformats.org/wordprocessingml/2006/main""><w:body><w:p><w:r><w:t>" & Text & "</w:t></w:r></w:p></w:body></w:document>")
            End Using
        End Using
    End Sub

    Private Function Node(ByVal Name As String) As TreeNode
        ' Searches the whole tree by node key. The tests rely on file and folder nodes being keyed
        ' by their full path. It returns Nothing when no node has that key.
        Return Harness.UI(Function() W.trvFileList.Nodes.Find(Name, True).FirstOrDefault)
    End Function

    ''' <summary>Types the folder into the path box and presses Enter, as a user does.</summary>
    Private Sub OpenFolder(ByVal Target As String)
        Harness.UI(Sub() W.txtPath.Text = Target)
        Harness.CallPrivate("txtPath_KeyDown", W.txtPath, New KeyEventArgs(Keys.Enter))
    End Sub

    <Test>
    Public Sub TreeShowsTheFolderAndOpensAFileIntoATabAndRecentFiles()
        FindTests.NewTab("")
        ' Two masks separated by ";". The sub folder holds only a .txt file, so it shows only if
        ' the second mask is applied too.
        Harness.UI(Sub() W.txtFileMask.Text = "*.log;*.txt")
        OpenFolder(Folder)
        Assert.That(Node(Folder), [Is].Not.Null)
        Assert.That(Harness.UI(Function() Node(Path.Combine(Folder, "sub")).Nodes.Count), [Is].EqualTo(1), "a folder holding files of the second mask can be expanded")
        Assert.That(Node(Path.Combine(Folder, "a.txt")), [Is].Not.Null)
        Harness.UI(Sub() W.trvFileList.SelectedNode = Node(Path.Combine(Folder, "a.txt")))
        ' Enter on a file node opens that file into the current tab.
        Harness.CallPrivate("trvFileList_KeyDown", W.trvFileList, New KeyEventArgs(Keys.Enter))
        Assert.That(Harness.UI(Function() W.TabDetails.rtbCurrentText.Text), [Is].EqualTo("alpha needle" & vbLf & "beta"))
        ' Opening the file adds it under RecentFiles, keyed by its full path.
        Dim Recent As TreeNode = Harness.UI(Function() W.trvFileList.Nodes("RecentFiles").Nodes(Path.Combine(Folder, "a.txt")))
        Assert.That(Recent, [Is].Not.Null)
        Harness.UI(Sub() W.trvFileList.SelectedNode = Recent)
        ' Delete on a recent entry removes it from that list.
        Harness.CallPrivate("trvFileList_KeyDown", W.trvFileList, New KeyEventArgs(Keys.Delete))
        Assert.That(Harness.UI(Function() W.trvFileList.Nodes("RecentFiles").Nodes.ContainsKey(Path.Combine(Folder, "a.txt"))), [Is].False)
        Dim Log As TreeNode = Node(Path.Combine(Folder, "c.log"))
        ' A right click puts the file's FileInfo in the property grid; 13 is the length of "no
        ' match here".
        Harness.CallPrivate("trvFileList_NodeMouseClick", W.trvFileList, New TreeNodeMouseClickEventArgs(Log, MouseButtons.Right, 1, 0, 0))
        Assert.That(Harness.UI(Function() CType(W.Property_Grid.SelectedObject, FileInfo).Length), [Is].EqualTo(13))
        Harness.UI(Sub() W.trvFileList.SelectedNode = Node("UpOneLevel"))
        Harness.CallPrivate("trvFileList_KeyDown", W.trvFileList, New KeyEventArgs(Keys.Enter))
        ' Going up one level from the test folder lands on the temp path, expected without its
        ' trailing "/".
        Assert.That(Harness.UI(Function() W.txtPath.Text), [Is].EqualTo(Path.GetTempPath.TrimEnd("/"c)))
    End Sub

    <Test>
    Public Sub SearchInFilesListsEachMatchAndTheFilesFoundAndOpensAResultLine()
        FindTests.NewTab("")
        OpenFolder(Folder)
        ' TearDown resets this to 1 afterwards.
        Harness.UI(Sub() W.cmbSearchIn.SelectedIndex = 3)
        Harness.UI(Sub()
                       ' Checking the folder node marks it for the search. With MaxHitsPerFile at
                       ' -1, both needles in b.txt are expected in the result.
                       Node(Folder).Checked = True
                       W.TabDetails.SearchData(0).MaxHitsPerFile = -1
                   End Sub)
        ' The .docx is hashed before and after the search, which asserts that searching inside it
        ' leaves the file's bytes unchanged.
        Dim Sum As String = Checksum(Path.Combine(Folder, "d.docx"))
        FindTests.FindText("needle")
        Dim Result As String = Harness.UI(Function() W.TabDetails.rtbCurrentText.Text)
        Assert.That(Harness.UI(Function() W.tabAllFiles.SelectedTab.Text.Trim), [Is].EqualTo("Search Result"))
        ' Each result line is written as "path - line number - line text".
        StringAssert.Contains(Path.Combine(Folder, "a.txt") & " - 1 - alpha needle", Result)
        StringAssert.Contains("- 2 - two needle", Result)
        StringAssert.Contains(Path.Combine(Folder, "d.docx"), Result)
        ' a.txt, b.txt and d.docx are found, and c.log is not.
        Assert.That(Harness.UI(Function() W.trvFileList.Nodes("FilesFound").Nodes.Count), [Is].EqualTo(3))
        Assert.That(Checksum(Path.Combine(Folder, "d.docx")), [Is].EqualTo(Sum))
        ' The index of the result line holding "two needle", counting lines split on LF.
        Dim Line As Integer = Array.FindIndex(Result.Split(CChar(vbLf)), Function(l) l.Contains("two needle"))
        ' Puts the caret at the start of that line with nothing selected, which is where the
        ' double click is read from.
        Harness.UI(Sub() W.TabDetails.rtbCurrentText.Select(W.TabDetails.rtbCurrentText.GetFirstCharIndexFromLine(Line), 0))
        Harness.CallPrivate("rtbCurrentText_DoubleClick", W.TabDetails.rtbCurrentText, EventArgs.Empty)
        Harness.UI(Sub()
                       Assert.That(W.TabDetails.FileName, [Is].EqualTo(Path.Combine(Folder, "sub", "b.txt")))
                       ' 15 is the offset of the needle on b.txt's second line.
                       Assert.That(W.TabDetails.rtbCurrentText.SelectionStart, [Is].EqualTo(15))
                       Assert.That(W.TabDetails.rtbCurrentText.SelectedText, [Is].EqualTo("needle"))
                   End Sub)
        ' Searching again from the result tab, as you type, replaces that tab and no other.
        Harness.UI(Sub()
                       ' Tabs are now NoName.Txt, the result tab and b.txt, so TabCount - 2 is the
                       ' result tab.
                       W.tabAllFiles.SelectedIndex = W.tabAllFiles.TabCount - 2
                       ' Turned off again straight after the search, so later tests run without
                       ' it.
                       W.mnuIncrementalSearch.Checked = True
                   End Sub)
        FindTests.FindText("needle")
        Harness.UI(Sub() W.mnuIncrementalSearch.Checked = False)
        Dim Names As String = Harness.UI(Function() String.Join("|", W.tabAllFiles.TabPages.Cast(Of TabPage).Select(Function(p) p.Text.Trim)))
        ' Only one result tab remains, and it now follows b.txt.
        Assert.That(Names, [Is].EqualTo("NoName.Txt|b.txt|Search Result"))
    End Sub

    <Test>
    Public Sub OpenAsShowsTheTextThatTheCaptionGives()
        FindTests.NewTab("")
        OpenFolder(Folder)
        Dim Docx As String = Path.Combine(Folder, "d.docx")
        Harness.UI(Sub() W.trvFileList.SelectedNode = Node(Docx))
        Dim Menu As ContextMenuStrip = Harness.UI(Function() W.cmsFiles)
        ' The Opening handler is run first, as when the menu opens, before the first item is read
        ' and clicked.
        Harness.CallPrivate("cmsFiles_Opening", Menu, New ComponentModel.CancelEventArgs())
        Dim Caption As ToolStripItem = Harness.UI(Function() Menu.Items(0))
        Harness.CallPrivate("cmsFiles_ItemClicked", Menu, New ToolStripItemClickedEventArgs(Caption))
        ' The tab shows the document part's raw XML, tags included.
        StringAssert.Contains("<w:t>the needle in a document</w:t>", Harness.UI(Function() W.TabDetails.rtbCurrentText.Text))
    End Sub

    <Test>
    Public Sub EmptyFindListsEveryFileAndHitsPerFileCapsEachFile()
        FindTests.NewTab("")
        OpenFolder(Folder)
        Harness.UI(Sub() W.cmbSearchIn.SelectedIndex = 3)
        Harness.UI(Sub() Node(Folder).Checked = True)
        FindTests.FindText("")
        ' With an empty Find, each file under the folder gets one line: a.txt, b.txt, c.log and
        ' d.docx.
        Assert.That(Harness.UI(Function() W.TabDetails.rtbCurrentText.Lines.Count(Function(l) l <> "")), [Is].EqualTo(4))
        Harness.UI(Sub()
                       ' One hit per file leaves out b.txt's second line, but all three files that
                       ' hold a needle are still listed.
                       W.TabDetails.SearchData(0).MaxHitsPerFile = 1
                       W.TabDetails.SearchData(0).SearchFileName = False
                   End Sub)
        FindTests.FindText("needle")
        StringAssert.DoesNotContain("two needle", Harness.UI(Function() W.TabDetails.rtbCurrentText.Text))
        Assert.That(Harness.UI(Function() W.trvFileList.Nodes("FilesFound").Nodes.Count), [Is].EqualTo(3))
    End Sub

    <Test>
    Public Sub NativesGiveRealResults()
        Dim Docx As String = Path.Combine(Folder, "d.docx")
        ' Evaluates an expression with the window's uCalc instance, on the window's thread.
        Dim Eval As Func(Of String, String) = Function(Expression) Harness.UI(Function() uCalcVBNET.ucEvalStr(Expression, 0, W.uCalcFMP))
        ' The three results are joined with "+", so the expected string is them end to end.
        Assert.That(Eval("Path(2, ""/x/y.txt"") + Path(4, ""/x/y.txt"") + Path(5, ""/x/y.txt"")"), [Is].EqualTo("y.txt.txty"))
        Assert.That(Eval("Path(0)"), [Is].EqualTo(AppDomain.CurrentDomain.BaseDirectory))
        ' The wildcard matches only c.log in the folder, so its text is returned.
        Assert.That(Eval("FileText(""" & Path.Combine(Folder, "*.log") & """)"), [Is].EqualTo("no match here"))
        Harness.UI(Sub()
                       ' Saving uCalcPath and rerunning the program's Setup.cnf makes the bare
                       ' name "c.log" below resolve inside the test folder.
                       W.GeneralSettings.uCalcPath = Folder
                       W.SaveSetup()
                   End Sub)
        Harness.CallPrivate("RunSetup", Path.Combine(Harness.Folder, "Setup.cnf"), 0)
        Assert.That(Eval("FileText(""c.log"")"), [Is].EqualTo("no match here"))
        Assert.That(Eval("TimeStamp(""yyyy"")"), [Is].EqualTo(CStr(Now.Year)))
        StringAssert.Contains("the needle in a document", Eval("UnpackFile(""" & Docx & """, ""/word/document.xml"")"))
        ' The unpacked parts under "/word/" end with the single document part, followed by two
        ' LFs.
        StringAssert.EndsWith("</w:document>" & vbLf & vbLf, Eval("UnpackFiles(""" & Docx & """, ""/word/"")"))
    End Sub

    <Test>
    Public Sub FileCriteriaKeepFilesByDateSizeAndAttributes()
        Dim FileName As String = Path.Combine(Folder, "a.txt")
        ' A new criteria object matches a plain file as it is. Each limit below is set to exclude
        ' the file and is then put back, so only one limit rejects the file at a time.
        Dim Criteria As New SearchDataDetails
        Assert.That(Criteria.Match(FileName), [Is].True, "a plain file counts as Archive")
        Dim Locked As String = Path.Combine(Folder, ".locked")
        File.WriteAllText(Locked, "x")
        File.SetAttributes(Locked, FileAttributes.ReadOnly)
        Assert.That(Criteria.Match(Locked), [Is].True, "so does a read-only dot-file")
        ' The file was written today, so an end date of yesterday excludes it.
        Criteria.DateEnd = Today.AddDays(-1)
        Assert.That(Criteria.Match(FileName), [Is].False, "written after the end date")
        Criteria.DateEnd = Today
        Criteria.DateStart = Today.AddDays(1)
        Assert.That(Criteria.Match(FileName), [Is].False, "written before the start date")
        Criteria.DateStart = Today
        ' 5 bytes is less than a.txt's 17.
        Criteria.MaxFileSize = 5
        Assert.That(Criteria.Match(FileName), [Is].False, "larger than the maximum")
        Criteria.MaxFileSize = Integer.MaxValue
        ' 1000 bytes is more than a.txt's 17.
        Criteria.MinFileSize = 1000
        Assert.That(Criteria.Match(FileName), [Is].False, "smaller than the minimum")
        Criteria.MinFileSize = 0
        Criteria.Attributes = FileAttribute.Hidden
        Assert.That(Criteria.Match(FileName), [Is].False, "none of the attributes")
        ' Holding any one of the listed attributes is enough, and the plain file counts as
        ' Archive.
        Criteria.Attributes = FileAttribute.Hidden Or FileAttribute.Archive
        Assert.That(Criteria.Match(FileName), [Is].True, "any of the attributes")
    End Sub

    Private Shared Function Checksum(ByVal FileName As String) As String
        Using Hash = Security.Cryptography.SHA256.Create()
            ' SHA-256 of the whole file as Base64; the test only compares two such values for
            ' equality.
            Return Convert.ToBase64String(Hash.ComputeHash(File.ReadAllBytes(FileName)))
        End Using
    End Function
End Class
