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
        For Each Name As String In {"Setup.cnf", "LastSession.cnf", "Favorites.cnf"}
            File.Delete(Path.Combine(Folder, Name))
        Next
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

    ''' <summary>Calls a private handler of another object of the program (an editor's box, a dialog).</summary>
    Friend Shared Function CallOn(ByVal Target As Object, ByVal Name As String, ParamArray Args() As Object) As Object
        Return UI(Function() Target.GetType().InvokeMember(Name, BindingFlags.InvokeMethod Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance, Nothing, Target, Args))
    End Function
End Class
