Imports QuavovexEventLogger.QUAVOVEXEventLogger.Strings
Imports System.Windows.Forms.Screen

Partial Public Class frmProgram
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------
#Region "Variable Declaration"
    ''' <summary>
    ''' Every constructor sets this to True before InitializeProgramFormControls, so the form always
    ''' starts in the reading-out state.
    ''' </summary>
    Private mbReadProg As Boolean = False   'True when reading out program from database
    Private mbLocked As Boolean = False     'True when program is locked
    ''' <summary>
    ''' Only the two constructors that take DefName set this, and they also seed msViewName with
    ''' that default name.
    ''' </summary>
    Private mbNewForm As Boolean = False    'flag to set new unnamed page
    Private mbReadOnly As Boolean = False   'flag to set read only access
    Private mbRecipeInUse As Boolean = False    'flag indicating that recipe is currectly running
    Private mbBatchEnded As Boolean = False 'flag showing recipe has ended
    Private mbDecEFT As Boolean = False     'flag thatated decrementing for EFT was not performed

    ''' <summary>
    ''' The drawing and dragging flags below start False, so a new form begins outside any toolbar,
    ''' drawing or drag operation.
    ''' </summary>
    Private mbToolButtonChecked As Boolean = False  'Flag to determine if a particular Toolbar button was checked
    Private mbDrawLineChecked As Boolean = False    'Flag to represent the Draw Line button was depressed
    Private mbDrawing As Boolean = False            'Flag telling form / library we are in drawing mode
    Private mbDragging As Boolean = False           'Flag telling form we can drag control
    Private mbMoved As Boolean = False              'Flag telling form we did or did not move the control
    Private mbMouseDown As Boolean = False          'Flag to determine of mouse was pressed and held down
    Private mbSizerMoved As Boolean = False         'flag to determine if the sizers were moved
    ''' <summary>
    ''' Starts at -1, the value held before any link start control is recorded; 0 is left free to be
    ''' a real control ID.
    ''' </summary>
    Private miLinkStartID As Integer = -1           'Controls id to start link
    Private miCtrlWidth As Integer = 0              'Holds Control's Width
    Private miCtrlHeight As Integer = 0             'Holds Control's Height
    Private mbShift As Boolean = False              'Launches XTVL if pressed at the same time as the second function being done
    Private mbReadCfg As Boolean = False            'Flag to show if we are reading a configuration or not
    Private miTimerCount As Integer = 0
    Private mbHScrollFocus As Boolean = False       'Flag to show when the horizontal scroll bar has focus
    Private mbVScrollFocus As Boolean = False       'Flag to show when the vertical scroll bar has focus
    ''' <summary>
    ''' Declared WithEvents with no initial tool, so events from the placing tool are handled only
    ''' after a control is assigned here.
    ''' </summary>
    Private WithEvents moPlaceTool As ProgControl = Nothing 'Tool used to place a control on plan

#End Region
    '------------------------------------------------------------------------------
#Region "Form Events"
    '------------------------------------------------------------------------------
    '------------------------------------------------------------------------------

#End Region
    '------------------------------------------------------------------------------
#Region "Public Functions"
    '------------------------------------------------------------------------------
    'Constructors
    Public Sub New(ByVal DBName As String, ByVal DBType As String, _
                   ByVal ProgramID As Integer, ByVal ErrLog As QuavovexEventLogger.QUAVOVEXEventLogger)
        InitializeComponent()
        ' Fields are assigned before InitializeProgramFormControls, so that call can already see
        ' the database, program and logger values.
        msDBName = DBName
        msDBType = DBType
        moErrLog = ErrLog
        miProgramID = ProgramID
        ' Set before initialisation so the controls are built while the form counts as reading a
        ' program.
        mbReadProg = True
        InitializeProgramFormControls()
        ' With no logger passed in, the form is still built but no audit entry is written.
        If moErrLog IsNot Nothing Then
            moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Audit, _
                              QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
                              "frmProgram Created")

        End If
    End Sub
    '------------------------------------------------------------------------------
    'Constructors
    Public Sub New(ByVal DBName As String, ByVal DBType As String, _
                   ByVal ProgramID As Integer, ByVal ErrLog As QuavovexEventLogger.QUAVOVEXEventLogger, _
                   ByRef GV As GlobalVariables.GlobalVar)
        InitializeComponent()
        ' Same order as the first constructor, plus storing the shared global variables.
        msDBName = DBName
        msDBType = DBType
        moErrLog = ErrLog
        ' GV is ByRef, but only the reference is copied here; if the caller later points its own
        ' variable at another object, this form keeps the original one.
        _globalVars = GV
        miProgramID = ProgramID
        mbReadProg = True
        InitializeProgramFormControls()
        If moErrLog IsNot Nothing Then
            moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Audit, _
                              QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
                              "frmProgram Created")

        End If
    End Sub
    '------------------------------------------------------------------------------
    'Constructors for new unnamed program
    Public Sub New(ByVal DBName As String, ByVal DBType As String, _
               ByVal ProgramID As Integer, ByVal ErrLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal DefName As String)
        InitializeComponent()
        ' Used for a new, not yet named program: DefName becomes the view name and mbNewForm is
        ' set, while _globalVars stays Nothing.
        msDBName = DBName
        msDBType = DBType
        moErrLog = ErrLog
        miProgramID = ProgramID
        ' Stored before InitializeProgramFormControls, so the default name is already set when the
        ' controls are built.
        msViewName = DefName
        mbNewForm = True
        mbReadProg = True
        InitializeProgramFormControls()
        If moErrLog IsNot Nothing Then
            moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Audit, _
                              QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
                              "frmProgram Created")

        End If
    End Sub
    '------------------------------------------------------------------------------
    'Constructors for new unnamed recipe
    Public Sub New(ByVal DBName As String, ByVal DBType As String, _
               ByVal ProgramID As Integer, ByVal ErrLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal DefName As String, ByRef GV As GlobalVariables.GlobalVar)
        InitializeComponent()
        ' Same as the unnamed-program constructor but also keeps the shared global variables, so
        ' new items built this way can reach them.
        msDBName = DBName
        msDBType = DBType
        moErrLog = ErrLog
        ' Only the reference is kept; changes made to that object elsewhere are seen by this form.
        _globalVars = GV
        miProgramID = ProgramID
        msViewName = DefName
        mbNewForm = True
        mbReadProg = True
        InitializeProgramFormControls()
        If moErrLog IsNot Nothing Then
            moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Audit, _
                              QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
                              "frmProgram Created")

        End If
    End Sub

    '------------------------------------------------------------------------------
    Public ReadOnly Property Revision() As String
        Get
            ' Assigning to the property name sets its return value;
            ' RevisionTracking.RevisionString is read again on every access, not cached.
            Revision = RevisionTracking.RevisionString
        End Get
    End Property

#End Region
    '------------------------------------------------------------------------------
#Region "Private Properties"
    '------------------------------------------------------------------------------
    Private WithEvents PrintJob As System.Drawing.Printing.PrintDocument
    '------------------------------------------------------------------------------
#End Region
    '------------------------------------------------------------------------------
#Region "OS Flags"
    '' This subroutine sets the Class Style of the form's window class
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            ' Starts from the base Form settings so that style, position and parent values are
            ' kept, and only the class style is changed.
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' This assignment replaces the whole class style set by the base class instead of
            ' adding bits to it; CreateParams is read when the window handle is created, so a
            ' change here affects only windows created afterwards.
            cp.ClassStyle = &H208
            Return cp
        End Get
    End Property
#End Region
End Class
