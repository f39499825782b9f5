' Builds a program form from a database name, database type and program ID. The four constructor
' overloads differ only in whether a global-variables object and a definition name are supplied.
' Every overload stores its arguments in fields and sets mbReadProg before calling
' InitializeProgramFormControls last, so that routine sees this program's settings. A creation
' event is logged only when a logger is given. The window class style is overridden to disable the
' close command and deliver double-clicks.
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing

Partial Public Class frmProgram
    Inherits System.Windows.Forms.Form

    '=============================================================
    'Constructors:
    '=============================================================
    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal ProgramID As Integer, ByVal ErrLog As QuavovexEventLogger.QUAVOVEXEventLogger)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        msDBName = DBName
        msDBType = DBType
        moErrLog = ErrLog
        miProgramID = ProgramID
        mbReadProg = True
        InitializeProgramFormControls()
        ' The logger is optional, and passing Nothing just skips the creation event.
        If moErrLog IsNot Nothing Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Comment, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.DB, "frmProgram Created")
    End Sub
    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal ProgramID As Integer, ByVal ErrLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByRef GV As GlobalVariables.GlobalVar)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        msDBName = DBName
        msDBType = DBType
        moErrLog = ErrLog
        ' Only the overloads taking GV set _globalVariables; the others leave it unset.
        _globalVariables = GV
        miProgramID = ProgramID
        mbReadProg = True
        InitializeProgramFormControls()
        If moErrLog IsNot Nothing Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Comment, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.DB, "frmProgram Created")
    End Sub
    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal ProgramID As Integer, ByVal ErrLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal DefName As String)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        msDBName = DBName
        msDBType = DBType
        moErrLog = ErrLog
        miProgramID = ProgramID
        ' With a definition name, msViewName holds that name and mbNewForm marks the form as new,
        ' which the other overloads do not set.
        msViewName = DefName
        mbNewForm = True
        mbReadProg = True
        InitializeProgramFormControls()
        If moErrLog IsNot Nothing Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Comment, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.DB, "frmProgram Created")
    End Sub
    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal ProgramID As Integer, ByVal ErrLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal DefName As String, ByRef GV As GlobalVariables.GlobalVar)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        msDBName = DBName
        msDBType = DBType
        moErrLog = ErrLog
        _globalVariables = GV
        miProgramID = ProgramID
        msViewName = DefName
        mbNewForm = True
        mbReadProg = True
        InitializeProgramFormControls()
        If moErrLog IsNot Nothing Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Comment, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.DB, "frmProgram Created")
    End Sub
    '=============================================================
    'Revision Tracking
    '=============================================================
    ReadOnly Property Revision() As String
        Get
            ' Returns the revision string kept by RevisionTracking, not a value stored on this
            ' form.
            Return RevisionTracking.RevisionString
        End Get
    End Property

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            Const CS_DBLCLKS As Integer = &H8
            Const CS_NOCLOSE As Integer = &H200
            ' The base class style is replaced rather than OR-ed, so no other class styles remain.
            ' CS_DBLCLKS (&H8) lets the window get double-click messages, and CS_NOCLOSE (&H200)
            ' disables Close on the window menu, giving &H208.
            cp.ClassStyle = CS_DBLCLKS Or CS_NOCLOSE
            Return cp
        End Get
    End Property
End Class
