Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports galraLix

''' <summary>
''' Starts the program once, as it starts itself (My.MyApplication on an STA thread), closes the
''' licence prompt with OK as a user without a key does, and runs test code on the window's thread.
''' </summary>
<SetUpFixture>
Public Class Harness
    Friend Shared Window As frmSearch
    Friend Shared ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory

    <OneTimeSetUp>
    Public Sub StartProgram()
        ' No settings yet, a favourite saved before, and a session file left over though no
        ' session is kept.
        File.Delete(Path.Combine(Folder, "Setup.cnf"))
        File.WriteAllText(Path.Combine(Folder, "Start.uc"), "")
        File.WriteAllLines(Path.Combine(Folder, "Favorites.cnf"), {"Saved before::" & Path.Combine(Folder, "Start.uc")})
        File.WriteAllText(Path.Combine(Folder, "LastSession.cnf"), "Text: left over")
        Dim App As New Thread(Sub() Call New Global.galraLix.My.MyApplication().Run(New String() {}))
        App.SetApartmentState(ApartmentState.STA)
        App.IsBackground = True
        App.Start()
        Dim Prompt As AboutBox1 = WaitFor(Of AboutBox1)()
        Prompt.BeginInvoke(New Action(Sub() Prompt.OKButton.PerformClick()))
        Window = WaitFor(Of frmSearch)()
        Dim Deadline As Date = Now.AddSeconds(30)
        Do Until UI(Function() Window.FormLoaded) OrElse Now > Deadline
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>Closes the window as a user does once the session question has been answered (No).</summary>
    <OneTimeTearDown>
    Public Sub CloseProgram()
        UI(Sub()
               Window.GeneralSettings.FirstTime = False
               Window.GeneralSettings.PreserveSession = False
               Window.Close()
           End Sub)
    End Sub

    Friend Shared Function WaitFor(Of T As Form)() As T
        Dim Deadline As Date = Now.AddSeconds(60)
        Do While Now < Deadline
            Try
                Dim f As T = Application.OpenForms.OfType(Of T).FirstOrDefault
                If f IsNot Nothing AndAlso f.IsHandleCreated AndAlso f.Visible Then Return f
            Catch ex As InvalidOperationException
            End Try
            Thread.Sleep(100)
        Loop
        Throw New TimeoutException(GetType(T).Name & " did not open")
    End Function

    Friend Shared Function UI(Of T)(ByVal Work As Func(Of T)) As T
        Return DirectCast(Window.Invoke(Work), T)
    End Function

    Friend Shared Sub UI(ByVal Work As Action)
        Window.Invoke(Work)
    End Sub

    ''' <summary>Calls a member the window keeps private, as its own handlers do.</summary>
    Friend Shared Function CallPrivate(ByVal Name As String, ParamArray Args() As Object) As Object
        Return CallOn(Window, Name, Args)
    End Function

    ''' <summary>
    ''' Runs Work on the window's thread and answers the modal dialog it opens (a message box, an
    ''' input box) as a user would, with Answer.
    ''' </summary>
    Friend Shared Sub AnswerDialog(ByVal Work As Action, ByVal Answer As Action(Of Form))
        Dim Known As List(Of Form) = UI(Function() Application.OpenForms.Cast(Of Form).ToList)
        Dim Pending As IAsyncResult = Window.BeginInvoke(Work)
        Dim Answered As Boolean
        Dim Deadline As Date = Now.AddSeconds(30)
        Do Until Pending.IsCompleted OrElse Now > Deadline
            Dim Dialog As Form = Nothing
            Try
                Dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) Not Known.Contains(f) AndAlso f.Visible AndAlso f.Modal)
            Catch ex As InvalidOperationException
            End Try
            If Dialog IsNot Nothing AndAlso Not Answered Then
                Answered = True
                Dialog.BeginInvoke(New Action(Sub() Answer(Dialog)))
            End If
            Thread.Sleep(50)
        Loop
        Window.EndInvoke(Pending)
        Assert.That(Answered, [Is].True, "no dialog opened")
    End Sub

    ''' <summary>Types Text into the dialog's text box, if it has one, and clicks the button whose caption holds Caption.</summary>
    Friend Shared Sub Reply(ByVal Dialog As Control, ByVal Caption As String, Optional ByVal Text As String = Nothing)
        For Each c As Control In Dialog.Controls
            If TypeOf c Is TextBox AndAlso Text IsNot Nothing Then c.Text = Text
            Reply(c, Caption, Text)
        Next
        For Each c As Control In Dialog.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = Caption Then DirectCast(c, Button).PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' Presses Escape (a drop-down left open takes the keys), clicks near Target's top left corner
    ''' and presses Keys (in xdotool's names), as a user does, each once the window has taken the last.
    ''' </summary>
    Friend Shared Sub PressKeys(ByVal Target As Control, ByVal Keys As String)
        Dim Corner As Drawing.Point = UI(Function() Target.PointToScreen(Drawing.Point.Empty))
        For Each Command As String In {"key Escape", "mousemove " & Corner.X + 5 & " " & Corner.Y + 5 & " click 1", "key " & Keys}
            Xdotool(Command)
        Next
    End Sub

    ''' <summary>Runs one xdotool command (in its own words) and lets the window take what it did.</summary>
    Friend Shared Sub Xdotool(ByVal Command As String)
        Process.Start("xdotool", Command).WaitForExit()
        Thread.Sleep(500)
        UI(Sub() Application.DoEvents())
    End Sub

    ''' <summary>Calls a private handler of another object of the program (an editor's box, a dialog).</summary>
    Friend Shared Function CallOn(ByVal Target As Object, ByVal Name As String, ParamArray Args() As Object) As Object
        Return UI(Function() Target.GetType().InvokeMember(Name, BindingFlags.InvokeMethod Or BindingFlags.GetProperty Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance, Nothing, Target, Args))
    End Function
End Class
