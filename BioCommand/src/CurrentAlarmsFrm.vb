' Shows a read-only, localized grid of the current alarms for one batch, bound to a DataTable the
' caller supplies. The constructor stores the batch name, table and logger, and Load binds and
' formats the grid. A timer refreshes a status message from MainForm. Closing raises ParentNotify
' so the owner learns which batch window went away. Copy and Print both capture the form's client
' area from the screen into the shared memImage bitmap; Print then paints it through the PrintPage
' handler.
Imports System.Globalization
Imports System.Resources
Imports System.Threading
Imports GlobalsVariables.GlobalVariables
Imports NbsEventLogger.NBSEventLogger
Public Class CurrentAlarmsFrm

    Private LocRM As New ResourceManager("BioCommand.MainStrings", GetType(CurrentAlarmsFrm).Assembly)

    Private batchName As String
    Private currentAlarmsDT As DataTable
    Private errorLogger As NbsEventLogger.NBSEventLogger
    Dim memImage As Bitmap
    Private WithEvents PD As Printing.PrintDocument
    Dim PPD As PrintDialog


    Public Property startTime As DateTime

    Event ParentNotify(ByVal Sender As Object, ByVal e As ChildFormEventArgs)

    ''' <summary>
    ''' Setting the UI culture before InitializeComponent makes the designer load its localized
    ''' resources in that culture rather than the thread's previous one.
    ''' </summary>
    Public Sub New(ByVal batch As String, ByRef currentAlarmDT As DataTable, ByVal errorLog As NbsEventLogger.NBSEventLogger, culture As System.Globalization.CultureInfo)
        ' Do this before InitializeComponent()
        Thread.CurrentThread.CurrentUICulture = culture
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        batchName = batch
        ' The grid later binds to this same table object, so rows the caller adds or changes
        ' appear without rebinding.
        currentAlarmsDT = currentAlarmDT
        errorLogger = errorLog

    End Sub

    Private Sub CurrentAlarmsFrm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' The message text and batch name let the parent tell which batch's alarm window is
            ' closing.
            Dim notifyEvent As New ChildFormEventArgs("CurrentAlarms Closing", batchName, 0.0F)
            RaiseEvent ParentNotify(Me, notifyEvent)
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Error, LogTargets.Files, "CurrentAlarmsFrm.CurrentAlarmsFrm_FormClosing -  " & ex.ToString)
        End Try
    End Sub

    Private Sub CurrentAlarmsFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Text = LocRM.GetString("StrBatch") & LocRM.GetString("StrColon") & " " & batchName & "  " & LocRM.GetString("StrDashes") & " " & LocRM.GetString("StrCurrentAlarms")

            ' Every named column below must exist in the table; a missing one throws, is logged,
            ' and leaves the remaining formatting undone.
            BindingSource1.DataSource = currentAlarmsDT
            dgvCurrentAlarms.DataSource = BindingSource1

            Dim k As Integer
            With dgvCurrentAlarms
                .ReadOnly = True
                .RowHeadersWidth = 20
                ' Starting at 1 leaves column 0 out of the per-column ReadOnly and Fill settings.
                For k = 1 To .Columns.Count - 1
                    .Columns.Item(k).ReadOnly = True
                    .Columns.Item(k).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Next k
                .Columns("LoopID").Visible = False
                .Columns("AlarmID").Visible = False
                .Columns("Loop Name").HeaderText = LocRM.GetString("StrLoopName")
                .Columns("Type").HeaderText = LocRM.GetString("StrType")
                .Columns("Level").HeaderText = LocRM.GetString("StrLevel")
                .Columns("Value").HeaderText = LocRM.GetString("StrPV")
                .Columns("TimeStamp").HeaderText = LocRM.GetString("StrTimeStamp")
                .Columns("TimeStamp").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

                ' "G" formats the time stamp as general date with long time in the current
                ' culture.
                .Columns("TimeStamp").DefaultCellStyle.Format = "G"

                .Columns("LoopShutdown").Visible = False

            End With


        Catch ex As Exception
            errorLogger.LogEvent(LogType.Error, LogTargets.Files, "CurrentAlarmsFrm.CurrentAlarmsFrm_Load -  " & ex.ToString)
        End Try
    End Sub

    Private Sub dgvCurrentAlarms_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvCurrentAlarms.DataBindingComplete
        Try
            ' Runs after every binding pass, so no row shows as selected when the grid first
            ' appears or the data is rebound.
            dgvCurrentAlarms.ClearSelection()
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Error, LogTargets.Files, "CurrentAlarmsFrm.dgvCurrentAlarms_DataBindingComplete -  " & ex.ToString)
        End Try
    End Sub

    Private Sub dgvCurrentAlarms_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvCurrentAlarms.DataError
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            ' An empty or Nothing result hides the status label, because VB string comparison
            ' treats Nothing as equal to the empty string.
            Dim Msg As String = MainForm.DisplayEFT(Me, startTime, batchName)
            If Msg <> vbNullString Then
                ToolStripStatusLabelEFT.Text = Msg
                ToolStripStatusLabelEFT.Visible = True
            Else
                ToolStripStatusLabelEFT.Visible = False
            End If
            Me.Refresh()
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Error, LogTargets.Files, "CurrentAlarms.Timer1_Tick -  " & ex.ToString)
        End Try
    End Sub
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' Overwrites the class style with a fixed value instead of adding to the base style.
            cp.ClassStyle = &H208
            Return cp
        End Get
    End Property
    Private Sub CurrentAlarmsFrm_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            ' Offsets from the form width keep the buttons aligned to the right edge; for a width
            ' of 800 they land at 676, 572 and 467.
            ButtonClose.Left = Me.Width - 124
            ButtonPrint.Left = Me.Width - 228
            ButtonCopy.Left = Me.Width - 333
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Error, LogTargets.Files, "CurrentAlarms.CurrentAlarmsFrm_Resize -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ButtonCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCopy.Click
        Dim p As New Point(0, 0)
        ' Screen coordinates of the client origin are needed because CopyFromScreen reads from the
        ' screen, so any window lying over the form is captured too.
        p = Me.PointToScreen(p)
        Dim g As Graphics
        g = Me.CreateGraphics
        Dim sz As New Size(Me.ClientSize.Width, Me.ClientSize.Height)
        ' The earlier capture is disposed before being replaced, so only one bitmap is held at a
        ' time.
        If memImage IsNot Nothing Then memImage.Dispose()
        memImage = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, g)
        g.Dispose()
        Dim memGraphics As Graphics = Graphics.FromImage(memImage)
        memGraphics.CopyFromScreen(p.X, p.Y, 0, 0, sz)
        memGraphics.Dispose()
        My.Computer.Clipboard.SetImage(memImage)
    End Sub

    Private Sub ButtonPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        Dim p As New Point(0, 0)
        p = Me.PointToScreen(p)
        Dim g As Graphics
        g = Me.CreateGraphics
        Dim sz As New Size(Me.ClientSize.Width, Me.ClientSize.Height)
        memImage = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, g)
        g.Dispose()
        Dim memGraphics As Graphics = Graphics.FromImage(memImage)
        memGraphics.CopyFromScreen(p.X, p.Y, 0, 0, sz)
        memGraphics.Dispose()
        ' Assigning the WithEvents field connects PD_PrintPage to this new document.
        PD = New Printing.PrintDocument
        PPD = New PrintDialog
        PPD.Document = PD
        PPD.UseEXDialog = True
        If PPD.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Print raises PrintPage synchronously, so memImage is still valid there and is
            ' disposed only after Print returns.
            PD.Print()
        End If
        PD.Dispose()
        memImage.Dispose()
    End Sub

    Private Sub PD_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD.PrintPage
        Dim Chart_Title As Font
        Dim Chart_Brush As Brush
        ' HasMorePages is never set, so the output is always a single page.
        Chart_Brush = New Drawing.SolidBrush(Color.Black)
        Chart_Title = New Font("Arial", 8, FontStyle.Bold)
        ' Positions are in the printer's default hundredths of an inch: the title sits at 0.75
        ' inch and the image starts a quarter inch below it.
        e.Graphics.DrawString(Me.Text, Chart_Title, Chart_Brush, 75, 75)
        e.Graphics.DrawImage(memImage, 75, 100)
        Chart_Title.Dispose()
        Chart_Brush.Dispose()
    End Sub


End Class
