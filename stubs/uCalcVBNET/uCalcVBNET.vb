' STAND-IN: a small replacement for the pattern-engine wrapper that the program calls as uCalcVBNET
' (the real library and its native DLL can't be had here). It is not that engine. It does real work
' for the subset the program calls: threads, definitions, find / replace / filter under the criteria
' rules, expressions with native callbacks, and transformations.
Imports System.Text.RegularExpressions

Namespace uCalcVBNET
    ''' <summary>
    ''' Keeps numbered Instance objects (slot 0 unused, 1 the default), picked by handle in each
    ''' entry point, holding criteria, tokens, variables, functions, matches and filter settings.
    ''' Definition text is read line by line into keyed settings, where indented lines extend Find
    ''' or Replace and other lines are evaluated as expressions of literals, names, parentheses,
    ''' calls and '+'. Native callbacks reach their arguments and results through a stack of frames
    ''' indexed by depth. Search runs passes of nested criteria levels, applies Min/Max, then
    ''' rewrites or joins the matches, keeping result and matches for later query commands.
    ''' </summary>
    Public Module uCalcVBNET

        Public Delegate Sub ucFunctionDelegate(ByVal Expr As Integer)
        Public Delegate Function ucCheckForStop(ByVal FindContext As Integer, ByVal t As Integer) As Integer

        Public Enum uCalcEnum
            um_Calculate = 1001
            um_ErrorString
            um_SetErrorString
            um_EvalSpaceChar
            um_PopStream
            um_PushScriptCode
            um_TransformScript
            um_NewTransformation
            um_SetLicenseCode
            um_SetLicenseCodeEx86
            um_SetLicenseCodeEx87
            um_SetLicenseCodeEx88
            um_SetLicenseCodeEx89
            um_ClearLicenseCode
        End Enum
        Public Enum uCalcEvents
            GetCurrentScript = 2001
            ActivateLibrary
            NewThread
            GetFunction
        End Enum
        Public Enum uCalcStatus
            goto_match = 111
        End Enum
        Public Enum MatchCheckEnum
            FindNextFromF3 = 110
            ReplaceButtonClick = 118
            FilterSearchClick = 119
        End Enum

        Private Class Criterion
            Public Index As Integer
            Public Enabled As Boolean = True
            Public Exclude, CaseSensitive, SkipOver As Boolean
            Public Min, MinSoft, StartAfter, ParentChild, Pass As Integer
            Public Max As Integer = -1
            Public MaxSoft As Integer = -1
            Public StopAfter As Integer = -1
            Public Find As String = ""
            Public Replace As String = ""
            Public Function Copy(ByVal NewIndex As Integer) As Criterion
                Copy = DirectCast(MemberwiseClone(), Criterion)
                Copy.Index = NewIndex
                Copy.Find = ""
                Copy.Replace = ""
            End Function
        End Class

        Private Class Found
            Public Start, Length, Criterion As Integer
            Public Text As String
        End Class

        Private Class Func
            Public Params As New List(Of String)
            Public Types As New List(Of String)
            Public Defaults As New List(Of String)
            Public Body As String
            Public Native As ucFunctionDelegate
            Public ReturnsText As Boolean
        End Class

        Private Class Frame
            Public Args As List(Of Object)
            Public Result As Object = ""
        End Class

        Private Class Instance
            Public Criteria As New List(Of Criterion)
            Public Current As Criterion
            Public LastKey As String = ""
            Public Tokens As New List(Of Regex)
            Public IgnorePatterns As Boolean
            Public StopAfter As Integer = -1
            Public Vars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            Public Funcs As New Dictionary(Of String, List(Of Func))(StringComparer.OrdinalIgnoreCase)
            Public EvalSpace As Integer
            Public Matches As New List(Of Found)
            Public Skipped As New Dictionary(Of Integer, Integer)
            Public Result As String = ""
            Public FilterFlags As Integer
            Public FilterSeparator As String = "{#10}"
            Public FilterStart As String = ""
            Public FilterEnd As String = ""
            Public ErrorString As String = ""
            Public Script As String = ""
        End Class

        Private Threads As New List(Of Instance) From {Nothing, New Instance}
        Private DefaultThread As Integer = 1
        Private Parsed As New List(Of KeyValuePair(Of Integer, String))
        Private Variables As New List(Of KeyValuePair(Of Integer, String))
        Private Frames As New List(Of Frame)
        Private StopCallback As ucCheckForStop
        Private SearchPath As New List(Of String)
        Public LicenseCodes As New List(Of Integer())

        Private Function Thread(ByVal t As Integer) As Instance
            If t <= 0 OrElse t >= Threads.Count Then t = DefaultThread
            Return Threads(t)
        End Function

        Private Function NewThread() As Integer
            Threads.Add(New Instance)
            Return Threads.Count - 1
        End Function

        Public Function ucNewThread() As Integer
            Return NewThread()
        End Function

        Public Function uCalc(ByVal ucCommand As Integer, Optional ByVal TextArg As String = "", Optional ByVal MiscArg1 As Integer = 0, Optional ByVal MiscArg2 As Integer = 0, Optional ByVal MiscArg3 As Integer = 0, Optional ByVal t As Integer = 0) As Integer
            Dim th As Instance = Thread(t)
            Select Case ucCommand
                Case 1, uCalcEnum.um_Calculate
                    If TextArg.Trim = "EvalSpace: #" Then th.EvalSpace = MiscArg1 Else RunCode(th, TextArg)
                Case 28, uCalcEvents.ActivateLibrary
                    If MiscArg1 > 0 AndAlso MiscArg1 < Threads.Count Then DefaultThread = MiscArg1
                Case 34, uCalcEvents.NewThread, uCalcEnum.um_NewTransformation
                    Dim h As Integer = NewThread()
                    If MiscArg2 = 28 Then DefaultThread = h
                    Return h
                Case uCalcEvents.GetCurrentScript, uCalcEnum.um_EvalSpaceChar
                    Return DefaultThread
                Case 110, 118, 119
                    Search(th, TextArg, MiscArg1, MiscArg2, MiscArg3, ucCommand, Threads.IndexOf(th))
                    Return th.Matches.Count
                Case 111
                    th.Matches.Add(New Found With {.Start = MiscArg1 - 1, .Length = MiscArg2, .Criterion = MiscArg3})
                    Return th.Matches.Count
                Case 112, 114, 115
                    If MiscArg1 < 1 OrElse MiscArg1 > th.Matches.Count Then Return 0
                    With th.Matches(MiscArg1 - 1)
                        Return If(ucCommand = 112, .Criterion, If(ucCommand = 114, .Start + 1, .Length))
                    End With
                Case 113
                    If MiscArg2 = 1 Then
                        Return th.Skipped.Where(Function(k) MiscArg1 = 0 OrElse k.Key = MiscArg1).Sum(Function(k) k.Value)
                    End If
                    Return th.Matches.Where(Function(m) MiscArg1 = 0 OrElse m.Criterion = MiscArg1).Count
                Case 117
                    th.Criteria.Clear()
                    th.Current = Nothing
                Case 120
                    If (MiscArg1 And 4) <> 0 Then
                        th.FilterSeparator = TextArg
                    ElseIf (MiscArg1 And 8) <> 0 Then
                        th.FilterStart = TextArg
                    ElseIf (MiscArg1 And 16) <> 0 Then
                        th.FilterEnd = TextArg
                    Else
                        th.FilterFlags = MiscArg1
                    End If
                Case uCalcEnum.um_SetErrorString
                    th.ErrorString = TextArg
                Case uCalcEnum.um_PushScriptCode
                    th.Script = TextArg
            End Select
            Return 0
        End Function

        Public Function uCalc(ByVal ucCommand As Integer, ByVal TextArg As String, ByVal MiscArg1 As ucCheckForStop, Optional ByVal MiscArg2 As Integer = 0, Optional ByVal MiscArg3 As Integer = 0, Optional ByVal t As Integer = 0) As Integer
            StopCallback = MiscArg1
            Return 0
        End Function

        Public Function uCalcStr(ByVal ucCommand As Integer, Optional ByVal TextArg As String = "", Optional ByVal MiscArg1 As Integer = 0, Optional ByVal MiscArg2 As Integer = 0, Optional ByVal MiscArg3 As Integer = 0, Optional ByVal t As Integer = 0) As String
            Dim th As Instance = Thread(t)
            Select Case ucCommand
                Case 116
                    Return th.Result
                Case uCalcEnum.um_ErrorString
                    Return th.ErrorString
                Case uCalcEnum.um_TransformScript
                    Search(th, th.Script, 1, -1, 0, 118, Threads.IndexOf(th))
                    Return th.Result
            End Select
            Return CStr(uCalc(ucCommand, TextArg, MiscArg1, MiscArg2, MiscArg3, t))
        End Function

        Public Sub ucLicense(ByVal Code As Integer, ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal d As Integer)
            LicenseCodes.Add({Code, a, b, c, d})
        End Sub

#Region "Definitions"

        Public Function ucRun(ByVal RunOption As String, ByVal txt As String, Optional ByVal Other As Integer = 0, Optional ByVal t As Integer = 0) As String
            If RunOption = "File" Then
                Dim FileName As String = FindOnPath(txt.Replace("/NoConsole", "").Trim)
                If IO.File.Exists(FileName) Then RunCode(Thread(t), IO.File.ReadAllText(FileName))
            Else
                RunCode(Thread(t), txt)
            End If
            Return ""
        End Function

        Public Sub ucDefine(ByVal Definition As String)
            RunCode(Thread(0), Definition)
        End Sub

        Private Function FindOnPath(ByVal FileName As String) As String
            If IO.File.Exists(FileName) Then Return FileName
            For Each Folder As String In SearchPath
                If IO.File.Exists(IO.Path.Combine(Folder, FileName)) Then Return IO.Path.Combine(Folder, FileName)
            Next
            Return ""
        End Function

        Private Sub RunCode(ByVal th As Instance, ByVal Code As String)
            th.Current = Nothing
            th.LastKey = ""
            For Each Line As String In Code.Replace(vbCr, "").Split(CChar(vbLf))
                If th.LastKey = "Find" AndAlso Line.StartsWith("      ") Then
                    th.Current.Find &= vbLf & Mid(Line, 7)
                    Continue For
                ElseIf th.LastKey = "Replace" AndAlso Line.StartsWith("         ") Then
                    th.Current.Replace &= vbLf & Mid(Line, 10)
                    Continue For
                End If
                th.LastKey = ""
                Dim s As String = Line.Trim
                Dim m As Match = Regex.Match(Line, "^\s*(\w+):( ?)(.*)$")
                If s = "" Then
                    th.Current = Nothing
                ElseIf s.StartsWith("#") Then
                ElseIf m.Success Then
                    Define(th, m.Groups(1).Value, m.Groups(3).Value)
                ElseIf Regex.IsMatch(s, "^\w+$") Then
                    Define(th, s, "")
                Else
                    EvaluateText(th, s)
                End If
            Next
        End Sub

        Private Function Flag(ByVal Value As String) As Boolean
            Return Value.Trim.ToLower = "true" OrElse Val(Value) <> 0
        End Function

        Private Sub Define(ByVal th As Instance, ByVal Key As String, ByVal Value As String)
            Dim c As Criterion = th.Current
            Dim n As Integer = CInt(Val(Value))
            Select Case Key.ToLower
                Case "criteria"
                    Dim Defaults As Criterion = th.Criteria.Find(Function(x) x.Index = 0)
                    c = If(Defaults Is Nothing OrElse n = 0, New Criterion With {.Index = n}, Defaults.Copy(n))
                    th.Criteria.RemoveAll(Function(x) x.Index = n)
                    th.Criteria.Add(c)
                    th.Current = c
                Case "stopafter"
                    If c Is Nothing Then th.StopAfter = n Else c.StopAfter = n
                Case "token"
                    ' A token that isn't a valid pattern is left out, and the search goes on without it.
                    Try
                        th.Tokens.Add(New Regex("\G(?:" & Split(Value, "~~")(0).Trim & ")", RegexOptions.IgnoreCase))
                    Catch ex As ArgumentException
                    End Try
                Case "include"
                    Dim Saved As Criterion = th.Current
                    ucRun("File", Value, 0, Threads.IndexOf(th))
                    th.Current = Saved
                Case "path"
                    SearchPath = Value.Split(";"c).Select(Function(x) x.Trim).Where(Function(x) x <> "").ToList
                Case "ignorepatterns"
                    th.IgnorePatterns = (Value.Trim = "" OrElse Flag(Value))
                Case "var"
                    DefineVariable(th, Value)
                Case "func"
                    DefineFunction(th, Value, Nothing)
            End Select
            If c Is Nothing Then Exit Sub
            Select Case Key.ToLower
                Case "enabled" : c.Enabled = Flag(Value)
                Case "exclude" : c.Exclude = Flag(Value)
                Case "casesensitive" : c.CaseSensitive = Flag(Value)
                Case "skipover" : c.SkipOver = Flag(Value)
                Case "min" : c.Min = n
                Case "max" : c.Max = n
                Case "minsoft" : c.MinSoft = n
                Case "maxsoft" : c.MaxSoft = n
                Case "startafter" : c.StartAfter = n
                Case "parentchild" : c.ParentChild = n
                Case "pass" : c.Pass = n
                Case "find"
                    c.Find = Value
                    th.LastKey = "Find"
                Case "replace"
                    c.Replace = Value
                    th.LastKey = "Replace"
            End Select
        End Sub

        ''' <summary>"Name As Type [= value]": returns the variable's handle.</summary>
        Private Function DefineVariable(ByVal th As Instance, ByVal Definition As String) As Integer
            Dim Name As String = Regex.Match(Definition, "^\s*(\w+)").Groups(1).Value
            Dim Init As Integer = Definition.IndexOf("=")
            If Init > 0 Then
                th.Vars(Name) = Evaluate(th, Definition.Substring(Init + 1), Nothing)
            ElseIf Regex.IsMatch(Definition, "\bAs\s+String\b", RegexOptions.IgnoreCase) Then
                th.Vars(Name) = ""
            Else
                th.Vars(Name) = 0.0
            End If
            Variables.Add(New KeyValuePair(Of Integer, String)(Threads.IndexOf(th), Name))
            Return Variables.Count
        End Function

        Public Function ucDefineVariable(ByVal Definition As String) As Integer
            Return DefineVariable(Thread(0), Definition)
        End Function

        Public Function ucDefineConstant(ByVal Definition As String) As Integer
            Return DefineVariable(Thread(0), Definition)
        End Function

        Public Sub ucSetVariableValueStr(ByVal Item As Integer, ByVal NewValue As String)
            With Variables(Item - 1)
                Threads(.Key).Vars(.Value) = NewValue
            End With
        End Sub

        ''' <summary>Splits at commas outside quotes and parentheses.</summary>
        Private Function SplitList(ByVal Text As String) As List(Of String)
            Dim Parts As New List(Of String)
            Dim Depth, From As Integer
            Dim Quoted As Boolean
            For i As Integer = 0 To Text.Length - 1
                Select Case Text(i)
                    Case """"c : Quoted = Not Quoted
                    Case "("c : If Not Quoted Then Depth += 1
                    Case ")"c : If Not Quoted Then Depth -= 1
                    Case ","c
                        If Not Quoted AndAlso Depth = 0 Then
                            Parts.Add(Text.Substring(From, i - From).Trim)
                            From = i + 1
                        End If
                End Select
            Next
            If Text.Trim <> "" Then Parts.Add(Text.Substring(From).Trim)
            Return Parts
        End Function

        ''' <summary>
        ''' "[Native: ]Name(P As Type [= default], ...) As Type [= body]"; a name may be defined for
        ''' several parameter lists.
        ''' </summary>
        Private Sub DefineFunction(ByVal th As Instance, ByVal Definition As String, ByVal Native As ucFunctionDelegate)
            Dim m As Match = Regex.Match(Definition, "^\s*(Native:\s*)?(\w+)\s*\(((?:""[^""]*""|[^)])*)\)\s*(?:As\s+(\w+))?\s*(?:=(.*))?$", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            Dim f As New Func With {.Native = Native, .Body = m.Groups(5).Value.Trim, .ReturnsText = m.Groups(4).Value.ToLower = "string"}
            For Each Param As String In SplitList(m.Groups(3).Value)
                Dim p As Match = Regex.Match(Param, "^(\w+)(?:\s+As\s+(\w+))?\s*(?:=(.*))?$", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
                f.Params.Add(p.Groups(1).Value)
                f.Types.Add(p.Groups(2).Value.ToLower)
                f.Defaults.Add(If(p.Groups(3).Success, p.Groups(3).Value.Trim, Nothing))
            Next
            Dim Name As String = m.Groups(2).Value
            If Not th.Funcs.ContainsKey(Name) Then th.Funcs(Name) = New List(Of Func)
            th.Funcs(Name).Add(f)
        End Sub

        Public Sub ucDefineFunction(ByVal Definition As String, Optional ByVal Native As ucFunctionDelegate = Nothing)
            DefineFunction(Thread(0), Definition, Native)
        End Sub

#End Region

#Region "Expressions"

        Public Function ucParse(ByVal Expression As String, Optional ByVal Other As Integer = 0, Optional ByVal t As Integer = 0) As Integer
            Parsed.Add(New KeyValuePair(Of Integer, String)(Threads.IndexOf(Thread(t)), Expression.Trim))
            Return Parsed.Count
        End Function

        Public Function ucEvaluateStr(ByVal Item As Integer) As String
            With Parsed(Item - 1)
                Return EvaluateText(Threads(.Key), .Value)
            End With
        End Function

        Public Function ucEvalStr(ByVal Expression As String, Optional ByVal Other As Integer = 0, Optional ByVal t As Integer = 0) As String
            Return EvaluateText(Thread(t), Expression)
        End Function

        Public Function ucArgStr(ByVal Expr As Integer, ByVal Index As Integer) As String
            Return CStr(Frames(Expr - 1).Args(Index - 1))
        End Function

        Public Function ucArgLng(ByVal Expr As Integer, ByVal Index As Integer) As Integer
            Dim v As Object = Frames(Expr - 1).Args(Index - 1)
            If TypeOf v Is String AndAlso CStr(v).ToLower = "true" Then Return 1
            Return CInt(Val(CStr(v)))
        End Function

        Public Sub ucReturnStr(ByVal Expr As Integer, ByVal ReturnValue As String)
            Frames(Expr - 1).Result = ReturnValue
        End Sub

        Public Sub ucReturnLng(ByVal Expr As Integer, ByVal ReturnValue As Integer)
            Frames(Expr - 1).Result = CDbl(ReturnValue)
        End Sub

        ''' <summary>Looks a name up in the thread, then in the thread its EvalSpace names.</summary>
        Private Function Owner(ByVal th As Instance, ByVal Name As String, ByVal IsFunction As Boolean) As Instance
            Dim Seen As New List(Of Instance)
            Do While th IsNot Nothing AndAlso Not Seen.Contains(th)
                If If(IsFunction, th.Funcs.ContainsKey(Name), th.Vars.ContainsKey(Name)) Then Return th
                Seen.Add(th)
                th = If(th.EvalSpace > 0 AndAlso th.EvalSpace < Threads.Count, Threads(th.EvalSpace), Nothing)
            Loop
            Return Nothing
        End Function

        ''' <summary>An empty expression gives ""; one that can't be read gives its error text, as an engine answers.</summary>
        Private Function EvaluateText(ByVal th As Instance, ByVal Text As String) As String
            If Text.Trim = "" Then Return ""
            Try
                Return CStr(Evaluate(th, Text, Nothing))
            Catch ex As ArgumentException
                Return ex.Message
            End Try
        End Function

        Private Function Evaluate(ByVal th As Instance, ByVal Text As String, ByVal Locals As Dictionary(Of String, Object)) As Object
            Dim p As Integer = 0
            Evaluate = Sum(th, Text, p, Locals)
            SkipSpace(Text, p)
            If p < Text.Length Then Throw New ArgumentException("Unexpected text in expression: " & Text.Substring(p))
        End Function

        Private Sub SkipSpace(ByVal Text As String, ByRef p As Integer)
            Do While p < Text.Length AndAlso Char.IsWhiteSpace(Text(p))
                p += 1
            Loop
        End Sub

        Private Function Sum(ByVal th As Instance, ByVal Text As String, ByRef p As Integer, ByVal Locals As Dictionary(Of String, Object)) As Object
            Dim Value As Object = Primary(th, Text, p, Locals)
            SkipSpace(Text, p)
            Do While p < Text.Length AndAlso Text(p) = "+"c
                p += 1
                Dim Right As Object = Primary(th, Text, p, Locals)
                If TypeOf Value Is String OrElse TypeOf Right Is String Then
                    Value = CStr(Value) & CStr(Right)
                Else
                    Value = CDbl(Value) + CDbl(Right)
                End If
                SkipSpace(Text, p)
            Loop
            Return Value
        End Function

        Private Function Primary(ByVal th As Instance, ByVal Text As String, ByRef p As Integer, ByVal Locals As Dictionary(Of String, Object)) As Object
            SkipSpace(Text, p)
            Dim m As Match = Regex.Match(Text.Substring(p), "^(""(?:[^""]|"""")*""|-?\d+(?:\.\d+)?|\w+|\()")
            If Not m.Success Then Throw New ArgumentException("Invalid expression: " & Text)
            Dim Token As String = m.Value
            p += Token.Length
            If Token.StartsWith("""") Then Return Token.Substring(1, Token.Length - 2).Replace("""""", """")
            If Token = "(" Then
                Primary = Sum(th, Text, p, Locals)
                SkipSpace(Text, p)
                p += 1
                Exit Function
            End If
            If Char.IsDigit(Token(Token.Length - 1)) AndAlso Not Regex.IsMatch(Token, "^[A-Za-z_]") Then Return Val(Token)
            SkipSpace(Text, p)
            If p < Text.Length AndAlso Text(p) = "("c Then
                Dim Args As New List(Of Object)
                p += 1
                SkipSpace(Text, p)
                Do While p < Text.Length AndAlso Text(p) <> ")"c
                    Args.Add(Sum(th, Text, p, Locals))
                    SkipSpace(Text, p)
                    If p < Text.Length AndAlso Text(p) = ","c Then p += 1
                Loop
                p += 1
                Return CallFunction(th, Token, Args)
            End If
            If Locals IsNot Nothing AndAlso Locals.ContainsKey(Token) Then Return Locals(Token)
            Dim VarOwner As Instance = Owner(th, Token, False)
            If VarOwner IsNot Nothing Then Return VarOwner.Vars(Token)
            If Token.ToLower = "true" Then Return 1.0
            If Token.ToLower = "false" Then Return 0.0
            Throw New ArgumentException("Unknown name: " & Token)
        End Function

        Private Function CallFunction(ByVal th As Instance, ByVal Name As String, ByVal Args As List(Of Object)) As Object
            Dim FuncOwner As Instance = Owner(th, Name, True)
            If FuncOwner Is Nothing Then Throw New ArgumentException("Unknown function: " & Name)
            ' The form whose parameter count fits and whose parameter types fit the most arguments.
            Dim Best As Func = Nothing
            Dim BestScore As Integer = -1
            For Each f As Func In FuncOwner.Funcs(Name)
                If Args.Count > f.Params.Count OrElse (Args.Count < f.Params.Count AndAlso f.Defaults(Args.Count) Is Nothing) Then Continue For
                Dim Score As Integer = 0
                For i As Integer = 0 To Args.Count - 1
                    If (TypeOf Args(i) Is String) = (f.Types(i) = "string") Then Score += 1
                Next
                If Score > BestScore Then
                    Best = f
                    BestScore = Score
                End If
            Next
            If Best Is Nothing Then Throw New ArgumentException("No form of " & Name & " takes " & Args.Count & " arguments")
            Dim Locals As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For i As Integer = 0 To Best.Params.Count - 1
                If i >= Args.Count Then Args.Add(Evaluate(FuncOwner, Best.Defaults(i), Locals))
                Locals(Best.Params(i)) = Args(i)
            Next
            Dim Result As Object
            If Best.Native Is Nothing Then
                Result = Evaluate(FuncOwner, Best.Body, Locals)
            Else
                Dim Call_ As New Frame With {.Args = Args}
                Frames.Add(Call_)
                Try
                    Best.Native(Frames.Count)
                Finally
                    Frames.RemoveAt(Frames.Count - 1)
                End Try
                Result = Call_.Result
            End If
            Return If(Best.ReturnsText, CStr(Result), CObj(Val(CStr(Result))))
        End Function

#End Region

#Region "Find, replace and filter"

        Private Function Unescape(ByVal Text As String) As String
            Return Regex.Replace(Text, "\{#(\d+)\}", Function(m) ChrW(CInt(m.Groups(1).Value)))
        End Function

        ''' <summary>Token boundaries: each position where the longest token found there starts.</summary>
        Private Function Boundaries(ByVal th As Instance, ByVal Text As String) As Boolean()
            Dim b(Text.Length) As Boolean
            Dim i As Integer = 0
            Do While i < Text.Length
                b(i) = True
                Dim Longest As Integer = 1
                For Each Token As Regex In th.Tokens
                    Dim m As Match = Token.Match(Text, i)
                    If m.Success AndAlso m.Length > Longest Then Longest = m.Length
                Next
                i += Longest
            Loop
            b(Text.Length) = True
            Return b
        End Function

        Private Function Pattern(ByVal th As Instance, ByVal c As Criterion) As Regex
            Dim Source As String
            If th.IgnorePatterns Then
                Source = Regex.Escape(c.Find)
            Else
                Source = String.Join("", Regex.Split(c.Find, "(\{\w+\})").Select(Function(Part, i) If(i Mod 2 = 1, "(?<" & Part.Trim("{"c, "}"c) & ">[\s\S]*?)", Regex.Escape(Part))))
            End If
            Return New Regex(Source, If(c.CaseSensitive, RegexOptions.None, RegexOptions.IgnoreCase))
        End Function

        ''' <summary>The first match of c in Text(From .. Till - 1) that starts and ends on token boundaries.</summary>
        Private Function NextMatch(ByVal th As Instance, ByVal c As Criterion, ByVal rx As Regex, ByVal Text As String, ByVal From As Integer, ByVal Till As Integer, ByVal b() As Boolean) As Found
            Do While From <= Till
                Dim m As Match = rx.Match(Text, From, Till - From)
                If Not m.Success Then Return Nothing
                If b Is Nothing OrElse (b(m.Index) AndAlso b(m.Index + m.Length)) Then Return MakeFound(c, m)
                If b(m.Index) AndAlso m.Groups.Count > 1 Then
                    Dim Whole As New Regex("\A(?:" & rx.ToString & ")\z", rx.Options)
                    For e As Integer = m.Index + m.Length + 1 To Till
                        If Not b(e) Then Continue For
                        Dim w As Match = Whole.Match(Text.Substring(m.Index, e - m.Index))
                        If w.Success Then
                            Dim Longer As Found = MakeFound(c, w)
                            Longer.Start = m.Index
                            Return Longer
                        End If
                    Next
                End If
                From = m.Index + 1
            Loop
            Return Nothing
        End Function

        Private Function MakeFound(ByVal c As Criterion, ByVal m As Match) As Found
            Dim Replacement As String = Regex.Replace(c.Replace, "\{(\w+)\}", Function(r) If(r.Groups(1).Value = "Self", m.Value, If(m.Groups(r.Groups(1).Value).Success, m.Groups(r.Groups(1).Value).Value, r.Value)))
            Return New Found With {.Start = m.Index, .Length = m.Length, .Criterion = c.Index, .Text = Replacement}
        End Function

        ''' <summary>
        ''' Leftmost, non-overlapping matches of the criteria in each region, with StartAfter,
        ''' SkipOver and StopAfter applied per criterion.
        ''' </summary>
        Private Function Scan(ByVal th As Instance, ByVal Crits As List(Of Criterion), ByVal Text As String, ByVal Regions As List(Of Found), ByVal b() As Boolean, ByVal Seen As Dictionary(Of Integer, Integer)) As List(Of Found)
            Dim Result As New List(Of Found)
            Dim Patterns As List(Of Regex) = Crits.Select(Function(c) Pattern(th, c)).ToList
            For Each Region As Found In Regions
                Dim Pos As Integer = Region.Start
                Dim Last As Integer = Region.Start + Region.Length
                Dim Stopped As New List(Of Criterion)
                Do
                    Dim Best As Found = Nothing
                    Dim BestCrit As Criterion = Nothing
                    For i As Integer = 0 To Crits.Count - 1
                        If Stopped.Contains(Crits(i)) Then Continue For
                        Dim m As Found = NextMatch(th, Crits(i), Patterns(i), Text, Pos, Last, b)
                        If m IsNot Nothing AndAlso (Best Is Nothing OrElse m.Start < Best.Start) Then
                            Best = m
                            BestCrit = Crits(i)
                        End If
                    Next
                    If Best Is Nothing Then Exit Do
                    If Best.Length = 0 Then
                        Pos = Best.Start + 1
                        Continue Do
                    End If
                    Dim c As Criterion = BestCrit
                    If c.StopAfter >= 0 AndAlso Seen(c.Index) >= c.StopAfter Then
                        Stopped.Add(c)
                        Continue Do
                    End If
                    Pos = Best.Start + Best.Length
                    th.Skipped(c.Index) = th.Skipped(c.Index) + 1
                    If c.SkipOver OrElse th.Skipped(c.Index) <= c.StartAfter Then Continue Do
                    th.Skipped(c.Index) -= 1
                    Seen(c.Index) += 1
                    Result.Add(Best)
                Loop
            Next
            Return Result
        End Function

        ''' <summary>One pass: top criteria on the regions, each deeper level inside its parent's matches; then Min/Max.</summary>
        Private Function FindPass(ByVal th As Instance, ByVal Crits As List(Of Criterion), ByVal Text As String, ByVal Regions As List(Of Found), ByVal b() As Boolean) As List(Of Found)
            Dim Seen As New Dictionary(Of Integer, Integer)
            Dim Found As New List(Of Found)
            Dim Done As New List(Of Criterion)
            For Each c As Criterion In Crits
                Seen(c.Index) = 0
            Next
            For Each c As Criterion In Crits
                If Done.Contains(c) Then Continue For
                Dim Parent As Criterion = Done.LastOrDefault(Function(x) x.ParentChild < c.ParentChild)
                Dim Level As List(Of Criterion) = Crits.Where(Function(x) Not Done.Contains(x) AndAlso x.ParentChild = c.ParentChild AndAlso Done.LastOrDefault(Function(y) y.ParentChild < x.ParentChild) Is Parent).ToList
                Dim Within As List(Of Found) = Regions
                If Parent IsNot Nothing Then Within = Found.Where(Function(x) x.Criterion = Parent.Index).ToList
                Found.AddRange(Scan(th, Level, Text, Within, b, Seen))
                Done.AddRange(Level)
            Next
            For Each c As Criterion In Crits
                Dim Count As Integer = Found.Where(Function(x) x.Criterion = c.Index).Count
                If Count < c.Min OrElse (c.Max >= 0 AndAlso Count > c.Max) OrElse (c.Exclude AndAlso Count > 0) Then
                    th.Skipped(c.Index) += Count
                    Return New List(Of Found)
                End If
                If Count < c.MinSoft OrElse (c.MaxSoft >= 0 AndAlso Count > c.MaxSoft) Then
                    th.Skipped(c.Index) += Count
                    Found.RemoveAll(Function(x) x.Criterion = c.Index)
                End If
            Next
            Return Found.OrderBy(Function(x) x.Start).ToList
        End Function

        ''' <summary>
        ''' Find (110), replace (118) or filter (119) Text from position First (1-based) to Last
        ''' (-1 or 0: the end). Inside <> 0 keeps the search within the thread's previous matches.
        ''' </summary>
        Private Sub Search(ByVal th As Instance, ByVal Text As String, ByVal First As Integer, ByVal Last As Integer, ByVal Inside As Integer, ByVal Kind As Integer, ByVal Handle As Integer)
            Dim Lo As Integer = Math.Min(Math.Max(0, First - 1), Text.Length)
            Dim Hi As Integer = If(Last <= 0 OrElse Last > Text.Length, Text.Length, Math.Max(Lo, Last))
            Dim Regions As New List(Of Found)
            If Inside <> 0 AndAlso th.Matches.Count > 0 Then
                For Each m As Found In th.Matches
                    Dim s As Integer = Math.Max(Lo, m.Start)
                    Dim e As Integer = Math.Min(Hi, m.Start + m.Length)
                    If e > s Then Regions.Add(New Found With {.Start = s, .Length = e - s})
                Next
            Else
                Regions.Add(New Found With {.Start = Lo, .Length = Hi - Lo})
            End If
            th.Matches.Clear()
            th.Skipped.Clear()
            Dim Passes As New List(Of List(Of Criterion)) From {New List(Of Criterion)}
            For Each c As Criterion In th.Criteria.OrderBy(Function(x) x.Index)
                th.Skipped(c.Index) = 0
                If c.Pass > 0 Then Passes.Add(New List(Of Criterion))
                If c.Index > 0 AndAlso c.Enabled AndAlso c.Find <> "" Then Passes.Last.Add(c)
            Next
            Dim Work As String = Text
            Dim All As New List(Of Found)
            For Each PassCriteria As List(Of Criterion) In Passes.Where(Function(x) x.Count > 0)
                Dim Found As List(Of Found) = FindPass(th, PassCriteria, Work, Regions, If(th.Tokens.Count > 0, Boundaries(th, Work), Nothing))
                If th.StopAfter >= 0 Then Found = Found.Take(Math.Max(0, th.StopAfter - All.Count)).ToList
                If Kind = 118 Then
                    Dim Output As New System.Text.StringBuilder
                    Dim Pos As Integer = 0
                    For Each m As Found In Found
                        Output.Append(Work, Pos, m.Start - Pos)
                        Pos = m.Start + m.Length
                        m.Start = Output.Length
                        m.Length = m.Text.Length
                        Output.Append(m.Text)
                    Next
                    Output.Append(Work.Substring(Pos))
                    Dim Shift As Integer = Output.Length - Work.Length
                    Regions = New List(Of Found) From {New Found With {.Start = Regions(0).Start, .Length = Regions.Last.Start + Regions.Last.Length + Shift - Regions(0).Start}}
                    Work = Output.ToString
                End If
                All.AddRange(Found)
            Next
            th.Result = Work
            If Kind = 119 Then
                Dim Items As IEnumerable(Of Found) = All
                If (th.FilterFlags And 1) <> 0 Then Items = Items.OrderBy(Function(x) x.Text, StringComparer.Ordinal)
                If (th.FilterFlags And 2) <> 0 Then Items = Items.GroupBy(Function(x) x.Text).Select(Function(g) g.First)
                Dim Output As New System.Text.StringBuilder(Unescape(th.FilterStart))
                All = Items.ToList
                For Each m As Found In All
                    If m IsNot All(0) Then Output.Append(Unescape(th.FilterSeparator))
                    m.Start = Output.Length
                    m.Length = m.Text.Length
                    Output.Append(m.Text)
                Next
                th.Result = Output.Append(Unescape(th.FilterEnd)).ToString
            End If
            For Each m As Found In If(Kind = 110, All.OrderBy(Function(x) x.Start).ToList, All)
                th.Matches.Add(m)
                If StopCallback IsNot Nothing AndAlso StopCallback(1, Handle) = 1 Then Exit For
            Next
        End Sub

#End Region

    End Module
End Namespace
