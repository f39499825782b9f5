#Region " Imports "
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports NbsEventLogger
Imports GlobalsVariables
#End Region

Partial Public Class frmTrend
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtEFT As System.Windows.Forms.TextBox
    Friend WithEvents txtViewStart As System.Windows.Forms.TextBox
    Friend WithEvents txtViewEnd As System.Windows.Forms.TextBox
    Friend WithEvents btnEvent As System.Windows.Forms.Button
    Friend WithEvents lblEvDesc As System.Windows.Forms.Label
    Friend WithEvents picClose As System.Windows.Forms.PictureBox
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblEFTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button

#Region " Module level  Variables "
    '*********************************************************
    '*  Module Level Variables
    '*********************************************************
    Private msDBName As String              'Database connection string (from Program)
    Private msDBType As String              'Database type
    Private moDB As DbSetup.DatabaseSetup = Nothing  'Database object
    Private moGV As GlobalVariables.GlobalVar   'GlobalVariables to access Global Functions
    Private moStatus As DataTable           'Form Current Status object (lasted opened view)
    Private miTrendID As Integer            'Own Trend ID stored in the Trend data base
    Private mbReadCfg As Boolean = False    'Configured from DB flag ?
    Private moErrLog As NbsEventLogger.NBSEventLogger = Nothing   'Event Logger object
    ''' <summary>
    ''' A bound of 7 gives eight elements, indexed 0 to 7, one per displayed loop. The per-loop
    ''' arrays below use the same bound.
    ''' </summary>
    Private moLpBtn() As System.Windows.Forms.Button = New Button(7) {}
    Private moPVTxt() As System.Windows.Forms.TextBox = New TextBox(7) {}
    Private moSPTxt() As System.Windows.Forms.TextBox = New TextBox(7) {}
    Private moOUTxt() As System.Windows.Forms.TextBox = New TextBox(7) {}
    ''' <summary>
    ''' A bound of 4 gives five time labels.
    ''' </summary>
    Private moTmLbl() As System.Windows.Forms.Label = New Label(4) {}
    Private mbShowSPOU As Boolean = True   'Show or hide the Set-Point and Output values columns
    Private miNumAxes As Integer = 1    'Number of graph axes
    Private miAxisMode As Integer = 0   'Axis skew mode (0=off; 1=auto; 2=fixed)
    Private miViewStart As Integer = 0  'Graph Time Start in milliseconds (HardCoded to 0)
    Private miViewEnd As Integer = 14400  'Graph Time End in sec (4 Hours = 14400)
    Private miLastGraphStart As Integer = 0
    Private miLastGraphEnd As Integer = 0
    ''' <summary>
    ''' -1 lies outside the 0 to 2 range given for miAxisMode, so it cannot equal any of those
    ''' modes.
    ''' </summary>
    Private miLastAxisMode As Integer = -1
    Private miGraphCount As Integer = 0
    Private miViewTop As Integer = 0
    Private miViewBot As Integer = 100000
    Private mbReadMode As Boolean = False
    Private mbZoomMode As Boolean = False
    Private miReadPos As Integer = -1
    Private mdLastRefreshTime As Date = "1/1/2000"
    Private msLpNames() As String = New String(7) {}       'Loop names in Current Trend
    Private msParam() As String = New String(7) {}         'Article parameters
    ''' <summary>
    ''' A bound of 8 gives nine elements, one more than the per-loop arrays.
    ''' </summary>
    Private miRecordID() As Integer = New Integer(8) {}    'DB Descriptor Record Holder
    Private miLoopID() As Integer = New Integer(7) {}      'ELCN Loop Node Numbers
    Private mfDispHigh() As Single = New Single(7) {}      'Engineering High range
    Private mfDispLow() As Single = New Single(7) {}       'Engineering Low range
    Private miDispColor() As Color = New Color(7) {}       'Engineering color
    Private msFormat() As String = New String(7) {}        'String Format of the Values in the Graph
    Private mfCurVal() As Single = New Single(7) {}        'Current Values
    Private mfSP() As Single = New Single(7) {}            'SetPoint (Desired) values
    Private mfOU() As Single = New Single(7) {}            'Output (Actual) values
    Private miLastX() As Integer = New Integer(7) {}
    Private milastY() As Integer = New Integer(7) {}
    Private mbRefGraph As Boolean = False
    Private mbAutoScroll As Boolean = False
    Private mbLoopChanged As Object = False
    Private miTimerCount As Integer = 0
    Private mbNewForm As Boolean = False
    Private mbReadOnly As Boolean = False
    Private mbReportMode As Boolean = False
    Private mbRecipeInUse As Boolean = False
    Private msViewName As String
    Private mbBatchEnded As Boolean = False
    Private WithEvents PD As System.Drawing.Printing.PrintDocument
    Private dtTrendData As System.Data.DataTable = New System.Data.DataTable()
#End Region

#Region " Form Renamed Event Declaration "
    Public Event ParentNotify As ParentNotifyEventHandler
    Public Event FormRenamed As FormRenamedEventHandler
#End Region


#Region " TrendView Form Constructors "

    '*********************************************************
    '*  Constructor 1
    '*********************************************************
    Public Sub New(ByVal DBName As String, ByVal DBType As String)
        'This call is required by the Windows Form Designer.
        Call InitializeComponent()
        '' Add any initialization after the InitializeComponent() call.
        msDBName = DBName
        msDBType = DBType
        ' "Report" is not a database type of its own. It opens the batch database with report mode
        ' on, so msDBType never holds "Report" after this block.
        If DBType = "Report" Then
            msDBType = "Batch"
            mbReportMode = True
        End If
        'TEMPLATE PURPOSES ONLY!
        moErrLog = Nothing
        'TEMPLATE PURPOSES ONLY!
        Call LocalizeForm()
        ' These setup calls come after InitializeComponent and run in the same order in all seven
        ' constructors. Change them together.
        Call FillControlArrays()
        Call SetDefaultColors()
        Call InitializeLoopSettings()
        ' moErrLog is always Nothing in this constructor, so this block never runs here.
        If moErrLog IsNot Nothing Then
            moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.INFO, NbsEventLogger.NBSEventLogger.LogTargets.ALL, "frmTrend Created")
        End If
    End Sub

    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal ErrLog As NbsEventLogger.NBSEventLogger)
        'This call is required by the Windows Form Designer.
        Call InitializeComponent()
        '' Add any initialization after the InitializeComponent() call.
        msDBName = DBName
        msDBType = DBType
        If DBType = "Report" Then
            msDBType = "Batch"
            mbReportMode = True
        End If
        'Use the Event Logger
        moErrLog = ErrLog
        ' This tests the DBType argument because msDBType has already been rewritten to "Batch"
        ' and would not match. For any other type mbReadCfg keeps its False default.
        If DBType = "Report" Then
            mbReadCfg = True     'Turn on reading this module's configuration
        End If
        Call LocalizeForm()
        Call FillControlArrays()
        Call SetDefaultColors()
        Call InitializeLoopSettings()
        ' ErrLog may be passed as Nothing, and this check makes logging optional.
        If moErrLog IsNot Nothing Then
            moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.INFO, NbsEventLogger.NBSEventLogger.LogTargets.ALL, "frmTrend Created")
        End If
    End Sub

    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal TrendID As Integer, ByVal CurrStat As DataTable, ByVal ErrLog As NbsEventLogger.NBSEventLogger)
        'This call is required by the Windows Form Designer.
        Call InitializeComponent()
        '' Add any initialization after the InitializeComponent() call.
        msDBName = DBName
        msDBType = DBType
        If DBType = "Report" Then
            msDBType = "Batch"
            mbReportMode = True
        End If
        moErrLog = ErrLog
        ' Only the constructors that take CurrStat set moStatus. The others leave it Nothing.
        moStatus = CurrStat
        miTrendID = TrendID
        ' For example, TrendID 12 gives the view name "Trend View 12".
        msViewName = "Trend View " & CStr(miTrendID)
        mbReadCfg = True
        Call LocalizeForm()
        Call FillControlArrays()
        Call SetDefaultColors()
        Call InitializeLoopSettings()
        If moErrLog IsNot Nothing Then
            moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.INFO, NbsEventLogger.NBSEventLogger.LogTargets.ALL, "frmTrend Created")
        End If
    End Sub

    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal TrendID As Integer, ByVal ErrLog As NbsEventLogger.NBSEventLogger)
        'This call is required by the Windows Form Designer.
        Call InitializeComponent()
        '' Add any initialization after the InitializeComponent() call.
        msDBName = DBName
        msDBType = DBType
        If DBType = "Report" Then
            msDBType = "Batch"
            mbReportMode = True
        End If
        moErrLog = ErrLog
        miTrendID = TrendID
        msViewName = "Trend View " & CStr(miTrendID)
        mbReadCfg = True
        Call LocalizeForm()
        Call FillControlArrays()
        Call SetDefaultColors()
        Call InitializeLoopSettings()
        If moErrLog IsNot Nothing Then
            moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.INFO, NbsEventLogger.NBSEventLogger.LogTargets.ALL, "frmTrend Created")
        End If
    End Sub

    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal TrendID As Integer, ByVal CurrStat As DataTable, ByVal ErrLog As NbsEventLogger.NBSEventLogger, ByVal DefName As String)
        'This call is required by the Windows Form Designer.
        Call InitializeComponent()
        '' Add any initialization after the InitializeComponent() call.
        msDBName = DBName
        msDBType = DBType
        If DBType = "Report" Then
            msDBType = "Batch"
            mbReportMode = True
        End If
        moErrLog = ErrLog
        moStatus = CurrStat
        miTrendID = TrendID
        ' Unlike the other TrendID constructors, this one takes the view name from the caller
        ' instead of building it from TrendID.
        msViewName = DefName
        ' mbNewForm is set only by the two constructors that take DefName.
        mbNewForm = True         'Turn on new form flag
        mbReadCfg = True         'Turn on reading this module's configuration
        Call LocalizeForm()
        Call FillControlArrays()
        Call SetDefaultColors()
        Call InitializeLoopSettings()
        If moErrLog IsNot Nothing Then
            moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.INFO, NbsEventLogger.NBSEventLogger.LogTargets.ALL, "frmTrend Created")
        End If
    End Sub

    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal TrendID As Integer, ByVal ErrLog As NbsEventLogger.NBSEventLogger, ByVal DefName As String)
        'This call is required by the Windows Form Designer.
        Call InitializeComponent()
        '' Add any initialization after the InitializeComponent() call.
        msDBName = DBName
        msDBType = DBType
        If DBType = "Report" Then
            msDBType = "Batch"
            mbReportMode = True
        End If
        moErrLog = ErrLog
        miTrendID = TrendID
        msViewName = DefName
        mbNewForm = True         'Turn on new form flag
        mbReadCfg = True         'Turn on reading this module's configuration
        Call LocalizeForm()
        Call FillControlArrays()
        Call SetDefaultColors()
        Call InitializeLoopSettings()
        If moErrLog IsNot Nothing Then
            moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.INFO, NbsEventLogger.NBSEventLogger.LogTargets.ALL, "frmTrend Created")
        End If
    End Sub

    ''' <summary>
    ''' A new view (as constructor 5) with the global variables (as constructor 7).
    ''' </summary>
    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal TrendID As Integer, ByVal CurrStat As DataTable, ByVal ErrLog As NbsEventLogger.NBSEventLogger, ByVal DefName As String, ByVal GVar As GlobalVariables.GlobalVar)
        Me.New(DBName, DBType, TrendID, CurrStat, ErrLog, DefName)
        moGV = GVar
    End Sub

    ''' <summary>
    ''' Constructor 7 -Added for Global Variables to retrieve
    ''' </summary>
    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal TrendID As Integer, ByVal CurrStat As DataTable, ByVal ErrLog As NbsEventLogger.NBSEventLogger, ByVal GVar As GlobalVariables.GlobalVar)
        'This call is required by the Windows Form Designer.
        Call InitializeComponent()
        '' Add any initialization after the InitializeComponent() call.
        msDBName = DBName
        msDBType = DBType
        ' moGV is set only by this constructor. All the others leave it Nothing.
        moGV = GVar
        If DBType = "Report" Then
            msDBType = "Batch"
            mbReportMode = True
        End If
        moErrLog = ErrLog
        moStatus = CurrStat
        miTrendID = TrendID
        msViewName = "Trend View " & CStr(miTrendID)
        mbReadCfg = True
        Call LocalizeForm()
        Call FillControlArrays()
        Call SetDefaultColors()
        Call InitializeLoopSettings()
        If moErrLog IsNot Nothing Then
            moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.INFO, NbsEventLogger.NBSEventLogger.LogTargets.ALL, "frmTrend Created")
        End If
    End Sub

#End Region

End Class
