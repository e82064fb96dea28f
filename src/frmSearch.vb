' Declares the state of a search form. It holds designer-created toolbar buttons, grid columns, a
' context menu and a preview timer, plus a memory-mapped file with an accessor, stream, reader and
' writer for exchanging values with another process. Boolean flags track licensing, command-line
' use, search progress and form loading. Only declarations appear, so the order in which these
' fields are set and read is decided where they are used. Several fields are Friend so other forms
' in the assembly can reach them, while others stay private to this class.
Imports System.IO
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Windows.Forms.ListView
Imports System.IO.MemoryMappedFiles
Imports System.Threading
Imports System.Drawing
Imports System.Text.Encoding
Imports System.Diagnostics
Imports Microsoft.VisualBasic
Imports Microsoft.Win32.Registry

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmSearch

    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Friend WithEvents fields let Handles clauses attach and detach event handlers automatically
    ''' whenever a new control is assigned to the field.
    ''' </summary>
    Friend WithEvents mnu_uCalcPatterns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCommonSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents progressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents btnStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmsFiles As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnStatus As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblCriteriaFile As System.Windows.Forms.ToolStripLabel
    Friend WithEvents DefinitionEnabled As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Define As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Value1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Value2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Property1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Comment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnTransform As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnHighlight As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFilter As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnBatch As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFavorite As System.Windows.Forms.ToolStripButton
    Friend WithEvents timerShowPreview As System.Windows.Forms.Timer
    Friend WithEvents btnSettings As System.Windows.Forms.ToolStripButton

    'Variables shared with other forms

#Region "IPC Declarations"


    ''' <summary>
    ''' IPC_Status, IPC_IDE_IsPresent and IPC_PreviewCount are 0, 4 and 8, four apart, which is the
    ''' size of an Integer, so an Integer read or written at each of these accessor positions does
    ''' not overlap its neighbour.
    ''' </summary>
    Const IPC_Status As Integer = 0
    Const IPC_IDE_IsPresent As Integer = 4
    Const IPC_PreviewCount As Integer = 8
    ''' <summary>
    ''' IPC_Reset, IPC_TransformSent and IPC_PreviewSent are the distinct codes 0, 1 and 2;
    ''' IPC_Reset has the same value as IPC_Status, so the two cannot be told apart by value alone.
    ''' </summary>
    Const IPC_Reset As Integer = 0
    Const IPC_TransformSent As Integer = 1
    Const IPC_PreviewSent As Integer = 2
    Dim mmf As MemoryMappedFile
    ''' <summary>
    ''' The view accessor reads and writes at explicit offsets, while the view stream moves
    ''' sequentially; BinaryWriter and BinaryReader wrap a stream, not an accessor.
    ''' </summary>
    Dim IPC_Accessor As MemoryMappedViewAccessor
    Dim IPC_Stream As MemoryMappedViewStream
    Dim IPC_Writer As BinaryWriter
    Dim IPC_Reader As BinaryReader
#End Region

#Region "GLOBAL PRIMITIVES"


    Dim IsLicensed As Boolean
    Dim IsCommandLine As Boolean
    Dim EmptySearchCriteria As Boolean
    Dim FilesSearched As Integer
    Dim NoMoreFound As Boolean

#End Region

#Region "GLOBAL LISTS"

    Friend TotalMatches As Integer

#End Region

#Region "PUBLIC VARIABLES & PRIMITIVES"

    Friend CloseFileFromScript As Boolean
    Friend IsCreatingTab As Boolean

    Private TabHover As Boolean
    Private TabHoverX As Boolean


#End Region

#Region "TREE NODES"

    Dim NodeFavorites As TreeNode
    Dim NodeRecentFiles As TreeNode
    Dim NodeFilesFound As TreeNode
    Dim FileToClose As Integer

#End Region

#Region "CONSTANTS"

    Dim StopNow As Boolean

    ''' <summary>
    ''' Forward and Backward are +1 and -1, so negating one gives the other and either can serve as
    ''' a step sign; JumpTo_nth is 0, distinct from both.
    ''' </summary>
    Const Forward As Integer = 1
    Const Backward As Integer = -1
    Const JumpTo_nth As Integer = 0

    Friend SearchResultsTabDetails As TabDetailsObj


    Friend IsPerformingSearch As Boolean

    'PERFORMANCE
    Dim btnStatusVisible As Boolean

#End Region

    'Classes

#Region "EVENT HANDLERS"

    Dim SelectionStart_Backup As Integer
    Dim SelectionLength_Backup As Integer
    Friend IsReplaceAll As Boolean

    Dim MultiSearch_ As Boolean

    Dim FindMode_ As FindModeEnum

    Dim IncrementalSearchNext As Boolean

#End Region

#Region "FILE TYPES"

    Dim LastControlWithFocus As Control

    Public FileNameVariable As Integer

#End Region

    Friend FormLoaded As Boolean

    Friend Backup As Boolean
    Friend Quiet As Boolean
    Friend StatsFile As Boolean

    Private CurrentFileType As FileTypesDetailsClass


End Class
