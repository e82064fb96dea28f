' Holds the search form's per-instance state: product name and version text, configuration file
' paths beside the executable, search data, tab details, favorites and the file type and script
' language lookups. The constructor builds the designer controls, and Dispose releases the
' designer's component container before the base form.
Imports System.ComponentModel
Imports System.CodeDom.Compiler
Imports uCalcVBNET


Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    Friend ucProductName As String = My.Application.Info.ProductName
    Friend ucProductVersion As String = "Beta #" & Val(My.Application.Info.Version.ToString.Replace(".", ""))

    Private FavoritesFile As String = AppDomain.CurrentDomain.BaseDirectory & "Favorites.cnf"
    Private LastSessionFile As String = AppDomain.CurrentDomain.BaseDirectory & "LastSession.cnf"
    Private SetupFile As String = AppDomain.CurrentDomain.BaseDirectory & "Setup.cnf"

    ''' <summary>
    ''' Field initializers run in declaration order, so ucProductName and ucProductVersion must stay
    ''' declared above this line.
    ''' </summary>
    Private ProductNameAndVersion As String = ucProductName & " " & ucProductVersion

    Private uCalcPath As New List(Of String)
    Private LastDirection As Integer = Forward
    Private CurrentCriteriaFile As String = ""

    Private TableControls As New List(Of Control)
    Private TableLabels As New List(Of Control)

    Private MatchList As New List(Of MatchesCacheClass)

    Friend GeneralSettings As New SettingsProperties

    Private NodeTempFilesFound As New TreeNode With {.Name = "TempFilesFound", .Tag = "Fixed"}
    Private NodeTempFolder As New TreeNode

    ''' <summary>
    ''' Starts with two empty entries.
    ''' </summary>
    Friend SearchDataShared As New List(Of SearchDataDetails) From {New SearchDataDetails, New SearchDataDetails}
    Friend TabDetails As New TabDetailsObj
    ''' <summary>
    ''' Initialized from SearchDataShared, which must be declared above.
    ''' </summary>
    Friend FileSearchTabDetails As New TabDetailsObj With {.SearchData = SearchDataShared}

    Private MyStopWatch As New Stopwatch

    ''' <summary>
    ''' The delegate is created once per form, bound to CheckForStopFunc.
    ''' </summary>
    Private d_CheckForStop As New ucCheckForStop(AddressOf CheckForStopFunc)

    'Favorites
    Private Favorites As New List(Of String)
    Public FileTypes As New Dictionary(Of String, FileTypesDetailsClass)
    Public ScriptLanguages As New Dictionary(Of String, Integer)

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block runs the base Dispose even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
