Imports System.IO
Imports System.IO.MemoryMappedFiles
Imports System.Text.RegularExpressions
Imports System.Threading
Imports galraLix

''' <summary>
''' The batch side. A named map is private to its process under Mono, so the test plays the
''' companion's part in this process: it opens the same map and reads and posts as frmSearch.vb lays
''' it out (status at 0, the count at 8, strings after the first 256 bytes).
''' </summary>
Public Class BatchTests
    Private ReadOnly W As frmSearch = Harness.Window

    ''' <summary>
    ''' Runs the expression through uCalcVBNET.ucEvalStr against W.uCalcFMP inside Harness.UI and
    ''' returns its string result; the script tests below reach the window's Set, Do and Transform
    ''' commands only through this helper.
    ''' </summary>
    Private Function Eval(ByVal Expression As String) As String
        Return Harness.UI(Function() uCalcVBNET.ucEvalStr(Expression, 0, W.uCalcFMP))
    End Function

    <Test>
    Public Sub DeactivatePostsTheCriteriaOnceAndPreviewsOpenAsTabs()
        FindTests.NewTab("text")
        ' Both views cover the one map named "uCalcTransform": Status covers the first 256 bytes,
        ' where the status sits at offset 0 and the count at offset 8, and Data starts at byte 256
        ' with size 0, which maps it to the end of the map.
        Using Map As MemoryMappedFile = MemoryMappedFile.CreateOrOpen("uCalcTransform", W.GeneralSettings.IPC_MemorySize),
              Status As MemoryMappedViewAccessor = Map.CreateViewAccessor(0, 256),
              Data As MemoryMappedViewStream = Map.CreateViewStream(256, 0)
            ' Clearing the status first means the 1 checked below can only have been written by
            ' the deactivation.
            Status.Write(0, 0)
            Harness.UI(Sub() W.cmbFind.Text = "first")
            Harness.CallPrivate("frmSearch_Deactivate", W, EventArgs.Empty)
            Assert.That(Status.ReadInt32(0), [Is].EqualTo(1))
            Dim Posted As String = New BinaryReader(Data).ReadString()
            ' The posted text must equal PrepareForSaveSearch(0), the same text the other tests
            ' save as a criteria file.
            Assert.That(Posted, [Is].EqualTo(Harness.CallPrivate("PrepareForSaveSearch", 0L)))
            ' The find text changes and the window deactivates again while the status still holds
            ' 1, yet the data area must still read back the first post; this is the "once" in the
            ' test's name.
            Harness.UI(Sub() W.TabDetails.SearchData(1).rtbFind.Text = "second")
            Harness.CallPrivate("frmSearch_Deactivate", W, EventArgs.Empty)
            Data.Position = 0
            Assert.That(New BinaryReader(Data).ReadString(), [Is].EqualTo(Posted))

            ' Now the test plays the companion: it writes preview text and input path in pairs, as
            ' length-prefixed BinaryWriter strings, from the start of the data area.
            Data.Position = 0
            Dim Writer As New BinaryWriter(Data)
            For Each Text As String In {"preview one", "/in/one.txt", "preview two", "/in/two.txt"}
                Writer.Write(Text)
            Next
            ' The count of pairs (2) goes in at offset 8 before status 2 goes in at offset 0, so
            ' the count is already there when the window sees the new status.
            Status.Write(8, 2)
            Status.Write(0, 2)
            ' Polls every 100 ms for up to 10 seconds until the window sets the status back to 0;
            ' on timeout the loop simply ends and the assertions below decide the result.
            Dim Deadline As Date = Now.AddSeconds(10)
            Do While Status.ReadInt32(0) <> 0 AndAlso Now < Deadline
                Thread.Sleep(100)
            Loop
            Harness.UI(Sub()
                           Dim Last As Integer = W.tabAllFiles.TabCount - 1
                           ' Each pair becomes a tab, in the order written, at the end of the tab
                           ' strip: "preview one" is the next-to-last tab, titled "Transform
                           ' Preview" once trailing "*" and spaces are trimmed.
                           Assert.That(W.tabAllFiles.TabPages(Last - 1).Text.Trim.TrimEnd("*"c) & "|" & CType(W.tabAllFiles.TabPages(Last - 1).Tag, TabDetailsObj).rtbCurrentText.Text, [Is].EqualTo("Transform Preview|preview one"))
                           ' The last tab holds "preview two", and its tooltip names the input
                           ' path posted with it.
                           Assert.That(W.tabAllFiles.TabPages(Last).ToolTipText & "|" & CType(W.tabAllFiles.TabPages(Last).Tag, TabDetailsObj).rtbCurrentText.Text, [Is].EqualTo("Input file: /in/two.txt|preview two"))
                       End Sub)
        End Using
    End Sub

    <Test>
    Public Sub OverwriteDialogButtonsGiveTheirResults()
        Dim Results As New List(Of String)
        ' Each selector picks one button, which AnswerDialog clicks while the dialog is shown
        ' modally; the DialogResult name of each click is collected in order.
        For Each Click As Func(Of frmBatchOverwrite, Button) In {Function(d As frmBatchOverwrite) d.btnYes, Function(d As frmBatchOverwrite) d.btnYesAll, Function(d As frmBatchOverwrite) d.btnNo, Function(d As frmBatchOverwrite) d.btnNoAll, Function(d As frmBatchOverwrite) d.btnCancel}
            Harness.AnswerDialog(Sub() Results.Add(New frmBatchOverwrite().ShowDialog().ToString), Sub(d) Click(DirectCast(d, frmBatchOverwrite)).PerformClick())
        Next
        ' Yes All maps to OK and No All maps to Ignore, so a caller tells the five choices apart
        ' by these results alone.
        Assert.That(Results, [Is].EqualTo({"Yes", "OK", "No", "Ignore", "Cancel"}))
    End Sub

    <Test>
    Public Sub OverwriteDialogPreviewsTheFormulasAndKeepsTheChoices()
        Harness.UI(Sub()
                       ' The file-name variable feeds both formula previews, so the backup label
                       ' below is built from "/in/file.txt".
                       uCalcVBNET.ucSetVariableValueStr(W.FileNameVariable, "/in/file.txt")
                       W.GeneralSettings.BatchParameters = "/CRLF /B /S"
                       Dim Dialog As New frmBatchOverwrite
                       Dialog.Show()
                       Dialog.txtBackupFileNameFormula.Text = New SettingsProperties().BackupFileNameFormula
                       Dialog.txtStatsFileFormula.Text = New SettingsProperties().StatsFileNameFormula
                       Dialog.btnMore.PerformClick()
                       Dialog.chkQuiet.Checked = True
                       ' The preview is the input name, followed by six two-digit groups in
                       ' brackets, followed by "uCalc.Bak".
                       StringAssert.IsMatch("^/in/file\.txt\[\d\d-\d\d-\d\d!\d\d\.\d\d\.\d\d\]uCalc\.Bak$", Dialog.lblBackupFileName.Text)
                       ' With the default stats formula, the label joins two names with "::" after
                       ' the application's base directory.
                       Assert.That(Dialog.lblStatsFileName.Text, [Is].EqualTo(AppDomain.CurrentDomain.BaseDirectory & "Stats.Txt::uCalcTransformStats.Txt"))
                       Dialog.chkBackup.Checked = False
                       Dialog.txtStatsFileFormula.Text = "Path(0) + ""s.txt"""
                       ' Closing writes the choices back: the switches start as "/CRLF /B /S", the
                       ' unchecked backup drops /B, the quiet box adds /Q, and /CRLF and /S are
                       ' kept in their places.
                       Dialog.Close()
                       Assert.That(W.GeneralSettings.BatchParameters, [Is].EqualTo("/CRLF /Q /S"))
                       Assert.That({W.Quiet, W.Backup, W.StatsFile}, [Is].EqualTo({True, False, True}))
                       ' The edited stats formula is kept in the settings as it was typed.
                       Assert.That(W.GeneralSettings.StatsFileNameFormula, [Is].EqualTo("Path(0) + ""s.txt"""))
                   End Sub)
    End Sub

    <Test>
    Public Sub StatusWindowOpensAtTheBottomRight()
        Harness.UI(Sub()
                       Dim Status As New frmBatchStatus
                       Status.Show()
                       Dim Area As Drawing.Rectangle = Screen.PrimaryScreen.WorkingArea
                       ' Expects the form's bottom-right corner at the working area's Width and
                       ' Height, which is the corner of the screen when the working area starts at
                       ' 0,0.
                       Assert.That(Status.Location, [Is].EqualTo(New Drawing.Point(Area.Width - Status.Width, Area.Height - Status.Height)))
                       Status.Close()
                   End Sub)
    End Sub

    <Test>
    Public Sub ScriptCommandsDriveTheWindow()
        Dim FileName As String = Path.Combine(Path.GetTempPath, "galraLix-script.txt")
        File.WriteAllText(FileName, "b a b")
        FindTests.NewTab("")
        Eval("Set(""MultiSearch"", 1)")
        Assert.That(Harness.UI(Function() W.MultiSearch), [Is].True)
        Eval("Set(""MultiSearch"", 0)")
        Eval("Set(""SearchIn"", 0, ""All open files"")")
        ' "All open files" selects index 2 in the search-in list.
        Assert.That(Harness.UI(Function() W.cmbSearchIn.SelectedIndex), [Is].EqualTo(2))
        Eval("Set(""SearchIn"", 0, ""Current file"")")
        ' OpenFile loads the temp file, whose text is "b a b", into the window.
        Eval("Do(""OpenFile"", """ & FileName & """)")
        Assert.That(Eval("Do(""GetText"")"), [Is].EqualTo("b a b"))
        Harness.UI(Sub() W.cmbFind.Text = "b")
        Eval("Do(""FindLast"")")
        ' In "b a b" the last "b" is at index 4, so FindLast must leave the selection starting
        ' there.
        Assert.That(Harness.UI(Function() W.TabDetails.rtbCurrentText.SelectionStart), [Is].EqualTo(4))
        Dim Tabs As Integer = Harness.UI(Function() W.tabAllFiles.TabCount)
        Eval("Do(""CloseFile"")")
        Eval("Do(""NewFile"")")
        ' Closing one file and opening a new one must leave the tab count unchanged.
        Assert.That(Harness.UI(Function() W.tabAllFiles.TabCount), [Is].EqualTo(Tabs))
        File.Delete(FileName)
    End Sub

    <Test>
    Public Sub TransformationAppliesACriteriaFilesReplacements()
        Dim CriteriaFile As String = Path.Combine(Path.GetTempPath, "galraLix-transform.uc")
        FindTests.NewTab("")
        ' The Replace menu item sets the replace mode, so the saved criteria carry a replacement
        ' and not just a find.
        Harness.CallPrivate("mnuFind_Click", W.mnuReplace, EventArgs.Empty)
        Harness.UI(Sub()
                       W.TabDetails.SearchData(1).rtbFind.Text = "cat"
                       W.TabDetails.SearchData(1).rtbReplace.Text = "dog"
                   End Sub)
        File.WriteAllText(CriteriaFile, CStr(Harness.CallPrivate("PrepareForSaveSearch", 0L)))
        ' A fresh empty tab, so the transformation can only take its rows from the saved file.
        FindTests.NewTab("")
        ' "cat" is also replaced inside "cats", giving "a dog, two dogs".
        Assert.That(Eval("Transform(""a cat, two cats"", Transformation(""" & CriteriaFile & """))"), [Is].EqualTo("a dog, two dogs"))
        ' Transformation returns a handle as text, which is spliced into the next expression; with
        ' Highlight, the current tab must end up highlighted.
        Dim Handle As String = Eval("Transformation(""" & CriteriaFile & """)")
        Assert.That(Eval("Transform(""cat"", " & Handle & ", Highlight)"), [Is].EqualTo("dog"))
        Assert.That(Harness.UI(Function() W.TabDetails.IsHighlighted), [Is].True)
        File.Delete(CriteriaFile)
    End Sub
End Class
