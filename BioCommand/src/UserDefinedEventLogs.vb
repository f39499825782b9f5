' A window shows one batch database's user-defined event log in a read-only grid, newest entry
' first. The grid is bound through BindingSource1 to a single DataTable. Load fills that table,
' and the UpdateTable setter refills it in place so the same binding shows new rows. Closing
' raises ParentNotify to tell the owning form. A timer asks MainForm.DisplayEFT for fault elapsed
' time text on each tick. The copy and print buttons capture the client area as a bitmap, and
' printing draws that bitmap in PD_PrintPage; errors are logged to file and not rethrown.
Imports Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading
Imports System.Resources
Imports BCLicense
Imports GlobalVariables
Imports System.Drawing.Printing
Imports SynopticView.CustomEventArgs
Imports BioCommand.CustomEventArgs
Imports SynopticView


Public Class UserDefinedEventLogs

    ''' <summary>
    ''' The localized title parts are read from the MainStrings resources, found in the assembly
    ''' that holds the EventLogs type.
    ''' </summary>
    Private LocRM As New ResourceManager("BioCommand.MainStrings", GetType(EventLogs).Assembly)

    Private databaseName As String
    Private databaseType As String
    Private recipeID As Decimal
    Private db As DbSetup.DatabaseSetup
    ''' <summary>
    ''' The same instance is bound in Load and refilled by UpdateTable, so the grid follows its
    ''' contents without being rebound.
    ''' </summary>
    Private eventLogDT As New DataTable
    Private Gbls As New GlobalVar
    Private errorLogger As QuavovexEventLogger.QUAVOVEXEventLogger
    ''' <summary>
    ''' Passed to MainForm.DisplayEFT on every timer tick as the reference point for elapsed time.
    ''' </summary>
    Private _startTime As DateTime   ''used for time elapsed in fault condition
    Private _updatetable As Boolean
    ''' <summary>
    ''' Declared WithEvents so PD_PrintPage handles its PrintPage event; each print click creates
    ''' and disposes a new one.
    ''' </summary>
    Dim WithEvents PD As PrintDocument
    Dim PPD As PrintDialog
    Event ParentNotify(ByVal Sender As Object, ByVal e As ChildFormEventArgs)
    Public Property startTime() As DateTime
        Get
            Return _startTime
        End Get
        Set(ByVal value As DateTime)
            _startTime = value
        End Set
    End Property


    ''' <summary>
    ''' The thread UI culture is set before InitializeComponent so the designer's localized
    ''' resources load in that culture; db is created outside the Try so it exists even if later
    ''' setup fails.
    ''' </summary>
    Public Sub New(ByVal database As String, ByVal type As String, ByVal errorLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal culture As System.Globalization.CultureInfo, ByRef gbl As GlobalVar)
        db = New DbSetup.DatabaseSetup(errorLog)
        Try
            System.Threading.Thread.CurrentThread.CurrentUICulture = culture
            InitializeComponent()
            databaseName = database
            databaseType = type
            errorLogger = errorLog
            Gbls = gbl
            ' The title is built as batch label, colon, space, database name, two spaces, dashes,
            ' space and the log title, each piece taken from the resources.
            Me.Text = LocRM.GetString("StrBatch") & LocRM.GetString("StrColon") & " " & databaseName & "  " & LocRM.GetString("StrDashes") & " " & LocRM.GetString("StrUserDefinedEventLog")
        Catch ex As System.Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.FAILURE_AUDIT, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FILE, "UserDefinedEventLogs.new -  " & ex.ToString)
        End Try
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' The base class style is replaced, not combined with this value.
            cp.ClassStyle = &H208
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Writing True empties the shared table and refetches it from the database; writing False does
    ''' nothing.
    ''' </summary>
    Public WriteOnly Property UpdateTable() As Boolean

        Set(ByVal value As Boolean)
            Try
                If value = True Then
                    eventLogDT.Clear()
                    db.GetDb(eventLogDT, databaseName, DbSetup.DatabaseSetup.DatabaseTables.UserDefinedEventLog.ToString)
                End If
            Catch ex As System.Exception
                errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.FAILURE_AUDIT, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FILE, "UserDefinedEventLogs.UpdateTable -  " & ex.ToString)
            End Try
        End Set
    End Property

    Private Sub UserDefinedEventLogs_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try  'tell mainform we are closing
            ' The message carries a closing text, the database name and 0, so the parent can tell
            ' which batch's window closed.
            Dim msg As New ChildFormEventArgs("UserDefinedEventLogsFrm Closing", databaseName, 0)
            RaiseEvent ParentNotify(Me, msg)

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.FAILURE_AUDIT, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FILE, "UserDefinedEventLogs.EventLogs_FormClosing -  " & ex.ToString)
        End Try
    End Sub

    Private Sub UserDefinedEventLogs_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Try

            ' The table must be filled and bound before the column loop, since the grid generates
            ' its columns from it. If EventID, TimeStamp or UserName is missing, the catch skips
            ' the rest of the setup, including the sort.
            db.GetDb(eventLogDT, databaseName, DbSetup.DatabaseSetup.DatabaseTables.UserDefinedEventLog.ToString)
            BindingSource1.DataSource = eventLogDT
            dgvEventLogs.DataSource = BindingSource1
            BindingNavigator1.BindingSource = BindingSource1
            With dgvEventLogs
                .ReadOnly = True
                .RowHeadersWidth = 20
                ' Every generated column is made read-only and set to Fill, so the columns share
                ' the grid width.
                For j As Integer = 0 To .Columns.Count - 1
                    .Columns(j).Width = 115
                    .Columns(j).ReadOnly = True
                    .Columns(j).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Next
                .Columns("EventID").Visible = False
                .Columns("TimeStamp").DefaultCellStyle.Format = "G"
                ' The UserName column is shown only when the program type is Corporate.
                If Gbls.BioCommandType <> GlobalVariables.GlobalVar.Type.Corporate Then
                    .Columns("UserName").Visible = False

                End If

            End With
            ' A descending TimeStamp sort puts the latest event at the top.
            dgvEventLogs.Sort(dgvEventLogs.Columns("TimeStamp"), System.ComponentModel.ListSortDirection.Descending)

        Catch ex As System.Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.FAILURE_AUDIT, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FILE, "EventLogs.EventLogs_Load -  " & ex.ToString)
        End Try
    End Sub

    Private Sub dgvEventLogs_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvEventLogs.DataBindingComplete
        Try
            ' This runs after each bind or refill, so no row starts out highlighted.
            dgvEventLogs.ClearSelection()

        Catch ex As System.Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.FAILURE_AUDIT, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FILE, "UserDefinedEventLogs.dgvEventLogs_DataBindingComplete -  " & ex.ToString)
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Check if a Timer fault is active and update time display
        Try
            Dim EftMsg As String
            EftMsg = MainForm.DisplayEFT(Me, startTime, databaseName)
            ' A returned message is shown in the status bar; with no message the label is hidden.
            If EftMsg <> Nothing Then
                ToolStripStatusLabelEFT.Text = EftMsg
                ToolStripStatusLabelEFT.Visible = True
            Else
                ToolStripStatusLabelEFT.Visible = False
            End If

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.FAILURE_AUDIT, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FILE, "UserDefinedEventLogs.Timer1_Tick -  " & ex.ToString)
        End Try

    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub EventLogs_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            ' The buttons keep fixed offsets from the right edge; for a Width of 800, Close sits
            ' at 664, Print at 564 and Copy at 459.
            ButtonClose.Left = Me.Width - 136
            ButtonPrint.Left = Me.Width - 236
            ButtonCopy.Left = Me.Width - 341
        Catch ex As System.Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.FAILURE_AUDIT, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FILE, "UserDefinedEventLogs.EventLogs_Resize -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the copy and print handlers and by PD_PrintPage, which draws whatever this holds.
    ''' </summary>
    Dim memImage As Bitmap

    ''' <summary>
    ''' The capture is taken from the screen at the client area's screen position, so it records
    ''' exactly what is visible there.
    ''' </summary>
    Private Sub ButtonCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopy.Click
        Dim screenPos As New Point(0, 0)
        screenPos = PointToScreen(screenPos)

        Dim myGraphics As Graphics = Me.CreateGraphics()
        Dim s As Size = New Size(Me.ClientSize.Width, Me.ClientSize.Height)

        ' The previous capture is disposed before being replaced, so repeated copies do not pile
        ' up bitmaps.
        If memImage IsNot Nothing Then memImage.Dispose()
        memImage = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, myGraphics)
        myGraphics.Dispose()
        Dim memGraphics As Graphics = Graphics.FromImage(memImage)

        memGraphics.CopyFromScreen(screenPos.X, screenPos.Y, 0, 0, s)
        memGraphics.Dispose()
        ' The bitmap stays alive after copying and is disposed on the next copy.
        My.Computer.Clipboard.SetImage(memImage)
    End Sub

    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click

        Dim screenPos As New Point(0, 0)
        screenPos = PointToScreen(screenPos)

        ' The capture steps are the same as in ButtonCopy_Click, so the printout shows the window
        ' as currently displayed.
        Dim myGraphics As Graphics = Me.CreateGraphics()
        Dim s As Size = New Size(Me.ClientSize.Width, Me.ClientSize.Height)


        memImage = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, myGraphics)
        myGraphics.Dispose()
        Dim memGraphics As Graphics = Graphics.FromImage(memImage)
        memGraphics.CopyFromScreen(screenPos.X, screenPos.Y, 0, 0, s)
        memGraphics.Dispose()

        PD = New PrintDocument
        PPD = New PrintDialog
        PPD.Document = PD
        PPD.UseEXDialog = True
        ' Print raises PrintPage, which reads memImage, so the image can be disposed only after
        ' this block.
        If PPD.ShowDialog = DialogResult.OK Then
            PD.Print()
        End If
        PD.Dispose()
        memImage.Dispose()
        PPD.Dispose()

    End Sub

    ''' <summary>
    ''' HasMorePages is never set, so the job is always one page. The window title is drawn at
    ''' (75,75) and the captured image below it at (75,100).
    ''' </summary>
    Private Sub PD_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD.PrintPage
        Dim B As Brush = New SolidBrush(Color.Black)
        Dim F As Font = New Font("Arial", 8, FontStyle.Bold)

        e.Graphics.DrawString(Me.Text, F, B, 75, 75)
        e.Graphics.DrawImage(memImage, 75, 100)
        F.Dispose()
        B.Dispose()
    End Sub

End Class
