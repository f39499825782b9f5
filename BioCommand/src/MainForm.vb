' Declares the fields and designer controls of the main application form; the form's methods are
' not in this file. The fields hold a delegate for showing alarms, a fixed en-US culture,
' auto-hide flags and counters for the explorer and event-log panels, string arrays for filling
' tree nodes, and WithEvents references to the child forms whose events this form handles. A
' WithEvents field must hold the current window instance for that window's events to reach this
' form's Handles clauses. The file also imports the Win32 GetLastInputInfo call and its structure,
' which report when the user last gave input.
#Region "Imports"
Imports GlobalVariables
Imports DbSetup
Imports System.Data.Odbc
Imports Microsoft.Win32
Imports System.Threading
Imports System.Runtime.Hosting
Imports System.Globalization
Imports System.Resources
Imports System.ComponentModel
Imports System.Security.Principal
Imports System.IO
Imports QuavovexEventLogger
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Variable declarations"

    ''' <summary>
    ''' The instance is bound to DisplayAlarmMethod when the form is built, so it exists before any
    ''' alarm code runs. A delegate like this is what Control.Invoke needs to run display code on
    ''' the form's own thread.
    ''' </summary>
    Public mydelegate As DisplayAlarm = AddressOf DisplayAlarmMethod 'delegate and its link to the alarm thread
    ''' <summary>
    ''' DisplayAlarmMethod must match this signature exactly, or the AddressOf on the field above
    ''' will not compile. The signature takes the alarm text, whether to sound it, the batch name
    ''' and the related log record.
    ''' </summary>
    Public Delegate Sub DisplayAlarm(ByVal displayText As String, ByVal audible As Boolean, ByVal batchName As String, ByVal alarmLog As DbSetup.AlarmLog)
    ''' <summary>
    ''' Fixed to en-US whatever the machine's regional settings, so code that formats or parses with
    ''' this culture gets the same number and date formats on every machine.
    ''' </summary>
    Dim culture As CultureInfo = New CultureInfo("en-US")
    ''' <summary>
    ''' Has no initializer, so it stays Nothing until a method assigns it.
    ''' </summary>
    Dim LocRM As ResourceManager

    Private childForm As Integer

    Private autoHideEventLog As Boolean 'Event log auto hide
    Private EventLogMouseLeave As Integer 'Event log autohide timer counter
    Private autoHideExplorer As Boolean 'Explorer auto hide
    Private ExplorerMouseLeave As Integer 'Explorer auto hide timer counter

    ''' <summary>
    ''' An untyped ArrayList holds Object items, so code that reads it back must cast each item.
    ''' </summary>
    Private alDataTable As ArrayList ' support for transferal between hierarchy list view and datatable object

    Private errorLogger As QuavovexEventLogger.QUAVOVEXEventLogger
    ''' <summary>
    ''' A FileStream holds an open operating-system file handle until it is closed or disposed.
    ''' </summary>
    Private elFile As FileStream

    Private db As DatabaseSetup
    Public gbls As GlobalVar
    ''' <summary>
    ''' Created empty with the form, so this field is never Nothing, though it may have no rows.
    ''' </summary>
    Dim BCVersiondt As New DataTable

    'Static method variables to fill the Treeview control with nodes
    Private childNodesRecipeSilver() As String
    ''' <summary>
    ''' Each of these arrays is Nothing until assigned, so code that reads Length first must check
    ''' for Nothing.
    ''' </summary>
    Private childNodesRecipeAll() As String
    Private childNodesBatchSilver() As String
    Private childNodesBatchGold() As String
    Private childNodesBatchAll() As String
    Private childNodesAlarm() As String

    ''' <summary>
    ''' Holds a tree node the form keeps between calls; it is Nothing until set.
    ''' </summary>
    Private selectednode As TreeNode

    'For New folder
    Private newFolderLocation As Point
    ''' <summary>
    ''' Together with the location above and the node below, this field keeps new-folder state
    ''' between calls.
    ''' </summary>
    Private newFolderTreeViewName As String
    Private newFolderNode As TreeNode

    'Form winding
    Private WithEvents newBatchEvents As NewBatch
    'Trendform Events
    Private WithEvents trendEvents As TrendView.frmTrend
    'AlarmLogFrm Events
    Private WithEvents alarmLogEvents As AlarmLogFrm
    'AlarmSetupFrm Events
    Private WithEvents alarmSetupEvents As AlarmSetupFrm
    'CurrentAlarmsFrm Events
    Private WithEvents currentAlarmEvents As CurrentAlarmsFrm
    'BatchSummary Events
    Private WithEvents batchSmryEvents As BatchSummary
    'BatchinfoFrm Events
    Private WithEvents batchInfoEvents As BatchinfoFrm
    'SynopticView Events
    Private WithEvents synopticEvents As SynopticView.frmSynoptic
    'RecipeWizard Events
    Private WithEvents recipeWizardEvents As RecipeWizardwithtabcontrol
    'SelLoops Events
    Private WithEvents loopsEvents As SelLoops.frmSelLoops
    'DataLog Events
    Private WithEvents dataLogEvents As DataLog.DataLogFrm
    'ProgramView Events
    Private WithEvents programsEvents As ProgramView.frmProgram
    'Alarm thread Declaration
    Private WithEvents alarmTread As AlarmCheck
    'CopyBatchAsRecipe Events
    Private WithEvents copyBatchAsRecipeEvents As CopyBatchAsRecipe
    'Copy Recipe to Edit Events
    Private WithEvents copyRecipeToEditEvents As CopyRecipeToEdit
    'Equipment Form Events
    Private WithEvents equipcontrolEvents As EquipmentControl
    'Event Log Form Events
    Private WithEvents eventLogsEvents As EventLogs
    'UserDefined Event Form Events
    Private WithEvents userDefinedEventLogs As UserDefinedEventLogs

    'Recipewindow
    'Create Events for the startup of parameter screens during recipe edit
    '******************************************************************
    '******Update this for recipe windows and recipedatacontrol.vb*****
    Private WithEvents recipeInfoEvents As RecipeinfoFrm
    ''' <summary>
    ''' These fields have the same types as the batch-side fields above. Because each WithEvents
    ''' field gets its own Handles clauses, recipe-edit windows can have handlers separate from the
    ''' batch windows. Assigning a new instance to a WithEvents field detaches the handlers from the
    ''' old one and attaches them to the new one.
    ''' </summary>
    Private WithEvents recipeLoopsEvents As SelLoops.frmSelLoops
    Private WithEvents recipeSynopticEvents As SynopticView.frmSynoptic
    Private WithEvents recipeProgramsEvents As ProgramView.frmProgram
    Private WithEvents recipeAlarmLogEvents As AlarmLogFrm
    Private WithEvents recipeAlarmSetupEvents As AlarmSetupFrm
    Private WithEvents recipeCurrentAlarmEvents As CurrentAlarmsFrm
    Private WithEvents recipeTrendEvents As TrendView.frmTrend

    'Threading for Pushing updated settings to all nodes on BC startup
    Dim OldLoopIDList As Decimal()
    ''' <summary>
    ''' Old and new ID lists come in pairs for loops, equipment and records, so each old list can be
    ''' compared with its new counterpart. Decimal keeps large IDs exact.
    ''' </summary>
    Dim NewLoopIDList As Decimal()
    Dim OldEquipmentIDList As Decimal()
    Dim NewEquipmentIDList As Decimal()
    Dim OldRecordIDList As Decimal()
    Dim NewRecordIDList As Decimal()

#End Region

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Has no initializer, so it is Nothing until assigned.
    ''' </summary>
    Dim components As IContainer
    Friend WithEvents ToolsToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents CustomizeToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ContentsToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents IndexToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents SearchToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents toolStripSeparator13 As ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripButtonExplorer As ToolStripButton
    Friend WithEvents FileToolStripMenuFile As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExit As ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuTools As ToolStripMenuItem
    Friend WithEvents ToolStripMenuHelp As ToolStripMenuItem
    Friend WithEvents ContentsToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents IndexToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents toolStripSeparator19 As ToolStripSeparator
    Friend WithEvents ToolStripMenuWindow As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCascade As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemTitleHorizontal As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemTitleVertical As ToolStripMenuItem
    Friend WithEvents ToolStripMenuBioCommandSecurity As ToolStripMenuItem
    Friend WithEvents ToolStripButtonNewBatch As ToolStripButton
    Friend WithEvents ToolStripButtonRecipeWizard As ToolStripButton
    Friend WithEvents PanelTreeviewRecipe As Panel
    Friend WithEvents ToolStripMenuItemNewBatch As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemNewRecipe As ToolStripMenuItem
    ''' <summary>
    ''' This, TimerMinute and TimerDemoMode are Windows Forms timers. Their Tick events run on the
    ''' form's thread, so handlers can touch controls directly without Invoke.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TreeViewRecipe As TreeView
    Friend WithEvents ToolStrip4 As ToolStrip
    Friend WithEvents ToolStripButtonRecipeClose As ToolStripButton
    Friend WithEvents ToolStripButtonRecipeAutoHide As ToolStripButton
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents ToolStripStatusTime As ToolStripStatusLabel
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents TabControlExplorer As TabControl
    Friend WithEvents TabPageBatch As TabPage
    Friend WithEvents TabPageRecipe As TabPage
    Friend WithEvents ToolStripMenuItemCopyBatch As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCopyRecipe As ToolStripMenuItem
    Friend WithEvents ToolStrip3 As ToolStrip
    Friend WithEvents ToolStripButtonBatchClose As ToolStripButton
    Friend WithEvents ToolStripButtonBatchAutoHide As ToolStripButton
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents TreeViewBatch As TreeView
    Friend WithEvents ToolStripMenuItemViewExplorer As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemUserAccounts As ToolStripMenuItem
    Friend WithEvents TimerMinute As System.Windows.Forms.Timer
    Friend WithEvents dgvEventLog As DataGridView
    Friend WithEvents ToolStripStatusLabelCurrentUser As ToolStripStatusLabel
    Friend WithEvents ToolStripButtonLogin As ToolStripButton
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents PanelTreeviewBatch As Panel
    Friend WithEvents ToolStripSeparator14 As ToolStripSeparator
    Friend WithEvents ToolStripButtonSavebatchasrecipe As ToolStripButton
    Friend WithEvents ToolStripButtonCopyRecipe As ToolStripButton
    Friend WithEvents ToolStripMenuItemAbout As ToolStripMenuItem
    Friend WithEvents ReportsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ViewBatchReportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Splitter1 As Splitter
    Friend WithEvents PanelEventLog As Panel
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents Splitter2 As Splitter
    Friend WithEvents ToolStripButtonClose As ToolStripButton
    Friend WithEvents ToolStripLabelEventLog As ToolStripLabel
    Friend WithEvents ToolStripMenuItemEventLog As ToolStripMenuItem
    Friend WithEvents ToolStripButtonDock As ToolStripButton
    Friend WithEvents ToolStripMenuItemOptions As ToolStripMenuItem
    Friend WithEvents TimerDemoMode As System.Windows.Forms.Timer
    Friend WithEvents ActivateProductToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelEventLog As ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator15 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator16 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator17 As ToolStripSeparator
    Friend WithEvents DatabaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BackupDatabaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ReToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ClearSpaceToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As ToolStripSeparator
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents NewFolderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As ContextMenuStrip
    Friend WithEvents DeleteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HelpProvider1 As HelpProvider
    Friend WithEvents OPCUAServerManagerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Fills the structure with the tick count of the last keyboard or mouse input in this session
    ''' and returns False on failure. ByRef passes a pointer to the structure, as the Win32
    ''' signature requires.
    ''' </summary>
    <DllImport("User32.dll", EntryPoint:="GetLastInputInfo")>
    Private Shared Function GetLastInputInfo(ByRef plii As LASTINPUTINFO) As Boolean
    End Function

    ''' <summary>
    ''' Sequential layout keeps the two fields in declared order, matching the native structure of
    ''' two 32-bit unsigned values (8 bytes in all).
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure LASTINPUTINFO
        ''' <summary>
        ''' Must be set to the structure's size (8, from Marshal.SizeOf) before the call, or the
        ''' call fails and returns False.
        ''' </summary>
        Public cbsize As UInt32
        ''' <summary>
        ''' Milliseconds since system start, on the same clock as Environment.TickCount, wrapping
        ''' after about 49.7 days. Idle time is the current tick minus this value, for example
        ''' 180000 - 60000 = 120000 ms, which is two minutes idle.
        ''' </summary>
        Public dwtime As UInt32
    End Structure
#End Region

End Class
