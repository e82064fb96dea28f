''' <summary>
''' Declares integer command codes and entry points for the native uCalcLB.dll library, and wraps a
''' few of them for .NET callers. Most calls go through uCalc, which takes a command code, a text
''' argument, two miscellaneous integers, a return pointer and a value t. The helper functions pass
''' that integer result to ucStrReturn to turn it into a String. Three uCalc overloads let MiscArg1
''' carry a plain Integer or one of the two delegate types, so native code can call back into
''' managed code.
''' </summary>
Module uCalcModule
    Public Const uc_Define As Integer = 1
    Public Const uc_EvaluateStr As Integer = 10
    Public Const uc_Parse As Integer = 22
    Public Const uc_SetDefSeparator As Integer = 30
    Public Const uc_SetSyntaxEqual As Integer = 33
    Public Const uc_Find As Integer = 110
    Public Const uc_FindAddMatch As Integer = 111
    Public Const uc_FindGetIndex As Integer = 112
    Public Const uc_FindGetCount As Integer = 113
    Public Const uc_FindGetStart As Integer = 114
    Public Const uc_FindGetLength As Integer = 115
    Public Const uc_FindGetText As Integer = 116
    Public Const uc_FindReset As Integer = 117
    Public Const uc_FindReplace As Integer = 118
    Public Const uc_FindFilter As Integer = 119
    Public Const uc_FindSetFilter As Integer = 120
    ''' <summary>
    ''' These filter values are distinct powers of two (1, 2, 4, 8, 16), so several can be combined
    ''' with Or into one Integer without overlapping.
    ''' </summary>
    Public Const uc_FindFilterSort As Integer = 1
    Public Const uc_FindFilterUnique As Integer = 2
    Public Const uc_FindFilterSeparator As Integer = 4
    Public Const uc_FindFilterStartText As Integer = 8
    Public Const uc_FindFilterEndText As Integer = 16
    Public Const uc_GetTag As Integer = 47
    Public Const uc_SetTag As Integer = 48
    Public Const uc_GetDefaultThread As Integer = 17
    Public Const uc_NewThread As Integer = 34
    Public Const uc_ReleaseItem As Integer = 23
    Public Const uc_License As Integer = 37
    Public Const uc_License_Beta As Integer = 6
    Public Const uc_SetDefaultThread As Integer = 28

    Public Const FindContext_Other As Integer = 0
    Public Const FindContext_Found As Integer = 1
    Public Const FindContext_Replaced As Integer = 2

    ''' <summary>
    ''' Ansi makes .NET marshal every String here as single-byte text, both going in and coming
    ''' back.
    ''' </summary>
    Public Declare Ansi Function ucRun Lib "uCalcLB.dll" (ByVal RunOption As String, ByVal txt As String, Optional ByVal Other As Integer = 0, Optional ByVal t As Integer = 0) As String
    ''' <summary>
    ''' Turns an integer returned by uCalc into a managed String.
    ''' </summary>
    Public Declare Ansi Function ucStrReturn Lib "uCalcLB.dll" (ByVal TextPtr As Integer) As String
    Public Declare Ansi Function uCalc Lib "uCalcLB.dll" (ByVal ucCommand As Integer, Optional ByVal TextArg As String = "", Optional ByVal MiscArg1 As Integer = 0, Optional ByVal MiscArg2 As Integer = 0, Optional ByVal ReturnPtr As Integer = 0, Optional ByVal t As Integer = 0) As Integer
    ''' <summary>
    ''' A delegate passed here is marshaled as a native function pointer, and the caller must keep
    ''' it referenced while the library may still call it, since the garbage collector does not
    ''' track the native copy.
    ''' </summary>
    Public Declare Ansi Function uCalc Lib "uCalcLB.dll" (ByVal ucCommand As Integer, ByVal TextArg As String, ByVal MiscArg1 As CheckForStop, Optional ByVal MiscArg2 As Integer = 0, Optional ByVal ReturnPtr As Integer = 0, Optional ByVal t As Integer = 0) As Integer
    Public Declare Ansi Function uCalc Lib "uCalcLB.dll" (ByVal ucCommand As Integer, ByVal TextArg As String, ByVal MiscArg1 As ucCallback, Optional ByVal MiscArg2 As Integer = 0, Optional ByVal ReturnPtr As Integer = 0, Optional ByVal t As Integer = 0) As Integer

    Public Declare Ansi Sub ucReturnLng Lib "uCalcLB.dll" (ByVal Expr As Integer, ByVal ReturnValue As Integer)
    ''' <summary>
    ''' The native entry point is imported under the name ucReturnStr_, so the public Sub below can
    ''' use the name ucReturnStr without clashing with this declaration.
    ''' </summary>
    Public Declare Ansi Sub ucReturnStr_ Lib "uCalcLB.dll" Alias "ucReturnStr" (ByVal Expr As Integer, ByVal ReturnValue As String)
    Public Declare Ansi Sub ucSetVariableValueStr Lib "uCalcLB.dll" (ByVal Item As Integer, ByVal NewValue As String)
    Public Declare Ansi Function ucParamLng Lib "uCalcLB.dll" (ByVal Expr As Integer, ByVal pIndex As Integer) As Integer
    Public Declare Ansi Function ucParamStr Lib "uCalcLB.dll" (ByVal Expr As Integer, ByVal pIndex As Integer) As String

    Public Delegate Sub ucCallback(ByVal Expr As Integer)
    Public Delegate Function CheckForStop(ByVal FindContext As Integer, ByVal t As Integer) As Integer

    Public Sub ucReturnStr(ByVal Expr As Integer, ByVal ReturnValue As String)
        ucReturnStr_(Expr, ReturnValue)
    End Sub
    Public Function ucEvaluateStr(ByVal Item As Integer) As String
        ' Item travels as MiscArg1 with an empty text argument, and the Integer that uCalc returns
        ' is passed straight to ucStrReturn.
        Return ucStrReturn(uCalc(uc_EvaluateStr, "", Item))
    End Function
    Public Function uCalcStr(ByVal ucCommand As Integer, Optional ByVal TextArg As String = "", Optional ByVal MiscArg1 As Integer = 0, Optional ByVal MiscArg2 As Integer = 0, Optional ByVal ReturnPtr As Integer = 0, Optional ByVal t As Integer = 0) As String
        ' Forwards all six arguments unchanged to the Integer overload of uCalc, then converts its
        ' result the same way ucEvaluateStr does.
        Return ucStrReturn(uCalc(ucCommand, TextArg, MiscArg1, MiscArg2, ReturnPtr, t))
    End Function

End Module
