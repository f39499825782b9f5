' Holds what the program keeps for one batch: its name and running flag, status and alarm tables,
' a data logger, an alarm checker and references to form objects opened for it. Each property only
' stores and returns its backing field. Nothing is created here, so reference properties are
' Nothing until a caller assigns them. Tables, dictionaries and forms are held as the same objects
' the caller assigned, so changes on either side are seen by both.
Imports System.ComponentModel
Public Class Batches

    Private _batchName As String
    Public Property BatchName() As String
        Get
            Return _batchName
        End Get
        Set(ByVal value As String)
            _batchName = value
        End Set
    End Property
    Private _batchRunning As Boolean
    Public Property BatchRunning() As Boolean
        Get
            Return _batchRunning
        End Get
        Set(ByVal value As Boolean)
            _batchRunning = value
        End Set
    End Property

    ''' <summary>
    ''' The value is stored as a Boolean but exposed as Object. The setter converts what is
    ''' assigned: "True" gives True, Nothing gives False, and "yes" throws InvalidCastException. The
    ''' getter returns the Boolean boxed.
    ''' </summary>
    Private _recipeUsedInBatch As Boolean
    Public Property RecipeUsedInBatch() As Object
        Get
            Return _recipeUsedInBatch
        End Get
        Set(ByVal value As Object)
            _recipeUsedInBatch = value
        End Set
    End Property

    Private _dt As DataTable
    Public Property currentstatusDT() As DataTable
        Get
            Return _dt
        End Get
        Set(ByVal value As DataTable)
            _dt = value
        End Set
    End Property

    ''' <summary>
    ''' No logger is created here, so this stays Nothing until one is assigned.
    ''' </summary>
    Private _dataLogger As BCDataLogger.clsBatchDataLogger
    Public Property DataLogger() As BCDataLogger.clsBatchDataLogger
        Get
            Return _dataLogger
        End Get
        Set(ByVal value As BCDataLogger.clsBatchDataLogger)
            _dataLogger = value
        End Set
    End Property

    Private _alarmCheck As AlarmCheck
    Public Property AlarmCheck() As AlarmCheck
        Get
            Return _alarmCheck
        End Get
        Set(ByVal value As AlarmCheck)
            _alarmCheck = value
        End Set
    End Property


    ''' <summary>
    ''' Closing a form does not clear its reference, so a non-Nothing value here does not prove the
    ''' form is still open.
    ''' </summary>
    Private _batchSummary As BatchSummary
    Public Property BSummaryFrm() As BatchSummary
        Get
            Return _batchSummary
        End Get
        Set(ByVal value As BatchSummary)
            _batchSummary = value
        End Set
    End Property

    Private _loop As SelLoops.frmSelLoops
    Public Property LoopFrm() As SelLoops.frmSelLoops
        Get
            Return _loop
        End Get
        Set(ByVal value As SelLoops.frmSelLoops)
            _loop = value
        End Set
    End Property

    Private _recipeInfo As RecipeinfoFrm
    Public Property RecipeInfo() As RecipeinfoFrm
        Get
            Return _recipeInfo
        End Get
        Set(ByVal value As RecipeinfoFrm)
            _recipeInfo = value
        End Set
    End Property

    Private _batchInfo As BatchinfoFrm
    Public Property BatchInfo() As BatchinfoFrm
        Get
            Return _batchInfo
        End Get
        Set(ByVal value As BatchinfoFrm)
            _batchInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Maps a string key to a synoptic form. The dictionary is not created here, so adding to it
    ''' before one is assigned throws NullReferenceException.
    ''' </summary>
    Private _synopticView As Dictionary(Of String, SynopticView.frmSynoptic)
    Public Property synopticViewDict() As Dictionary(Of String, SynopticView.frmSynoptic)
        Get
            Return _synopticView
        End Get
        Set(ByVal value As Dictionary(Of String, SynopticView.frmSynoptic))
            _synopticView = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same pattern as synopticViewDict, for program forms.
    ''' </summary>
    Private _programView As Dictionary(Of String, ProgramView.frmProgram)
    Public Property ProgramViewDict() As Dictionary(Of String, ProgramView.frmProgram)
        Get
            Return _programView
        End Get
        Set(ByVal value As Dictionary(Of String, ProgramView.frmProgram))
            _programView = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same pattern as synopticViewDict, for trend forms.
    ''' </summary>
    Private _trendView As Dictionary(Of String, TrendView.frmTrend)
    Public Property trendViewDict() As Dictionary(Of String, TrendView.frmTrend)
        Get
            Return _trendView
        End Get
        Set(ByVal value As Dictionary(Of String, TrendView.frmTrend))
            _trendView = value
        End Set
    End Property

    Private _alarm As AlarmSetupFrm
    Public Property AlarmSetup() As AlarmSetupFrm
        Get
            Return _alarm
        End Get
        Set(ByVal value As AlarmSetupFrm)
            _alarm = value
        End Set
    End Property

    ''' <summary>
    ''' AlarmOccured reaches an AlarmLog form through bDict by batch name and refreshes it only when
    ''' it is not Nothing.
    ''' </summary>
    Private _alarmLog As AlarmLogFrm
    Public Property AlarmLog() As AlarmLogFrm
        Get
            Return _alarmLog
        End Get
        Set(ByVal value As AlarmLogFrm)
            _alarmLog = value
        End Set
    End Property

    Private _currentAlarm As CurrentAlarmsFrm
    Public Property CurrentAlarm() As CurrentAlarmsFrm
        Get
            Return _currentAlarm
        End Get
        Set(ByVal value As CurrentAlarmsFrm)
            _currentAlarm = value
        End Set
    End Property

    ''' <summary>
    ''' This table is independent of currentstatusDT, so assigning one leaves the other unchanged.
    ''' </summary>
    Private _currentAlarmdt As DataTable
    Public Property CurrentAlarmDT() As DataTable
        Get
            Return _currentAlarmdt
        End Get
        Set(ByVal value As DataTable)
            _currentAlarmdt = value
        End Set
    End Property
    ''' <summary>
    ''' DateTime is a structure, so this holds DateTime.MinValue rather than Nothing until it is
    ''' set.
    ''' </summary>
    Private _effTime As DateTime
    Public Property EffTime() As DateTime
        Get
            Return _effTime
        End Get
        Set(ByVal value As DateTime)
            _effTime = value
        End Set
    End Property

    Private _dataLogFrm As DataLog.DataLogFrm
    Public Property DataLogFrm() As DataLog.DataLogFrm
        Get
            Return _dataLogFrm
        End Get
        Set(ByVal value As DataLog.DataLogFrm)
            _dataLogFrm = value
        End Set
    End Property

    ''' <summary>
    ''' EquipControl, UserDefinedEventLogs and EventLogs store whatever is assigned, with no
    ''' validation.
    ''' </summary>
    Private _equipControl As EquipmentControl
    Public Property EquipControl() As EquipmentControl
        Get
            Return _equipControl
        End Get
        Set(ByVal value As EquipmentControl)
            _equipControl = value
        End Set
    End Property


    ''' <summary>
    ''' The value is exposed as Object over an Integer field, so assignment converts it. Assigning
    ''' 2.5 stores 2 and 3.5 stores 4, since halves round to even. Nothing stores 0, and a
    ''' non-numeric string throws InvalidCastException.
    ''' </summary>
    Private _parentID As Integer
    Public Property ParentID() As Object
        Get
            Return _parentID
        End Get
        Set(ByVal value As Object)
            _parentID = value
        End Set
    End Property

    Private _userDefinedEventLogs As UserDefinedEventLogs
    Public Property UserDefinedEventLogs() As UserDefinedEventLogs
        Get
            Return _userDefinedEventLogs
        End Get
        Set(ByVal value As UserDefinedEventLogs)
            _userDefinedEventLogs = value
        End Set
    End Property

    Private _eventLog As EventLogs
    Public Property EventLogs() As EventLogs
        Get
            Return _eventLog
        End Get
        Set(ByVal value As EventLogs)
            _eventLog = value
        End Set
    End Property


    ''' <summary>
    ''' Only stores a flag, and defaults to False until it is set.
    ''' </summary>
    Private _displayDecimalHours As Boolean
    Public Property DisplayDecimalHours() As Boolean
        Get
            Return _displayDecimalHours
        End Get
        Set(ByVal value As Boolean)
            _displayDecimalHours = value
        End Set
    End Property
End Class
