' Shows one batch's alarm log in a read-only grid, and can print the form's on-screen image or
' copy it to the clipboard. Load creates the DatabaseSetup helper and fills a DataTable from
' AlarmLog joined to Loops. AlarmLog_Refresh reuses that helper and table, so it relies on Load
' having run first. Closing raises ParentNotify, and a timer updates the elapsed-time label.
' Handler exceptions are logged as Information and not rethrown.
Imports System
Imports QuavovexEventLogger
Imports QuavovexEventLogger.QUAVOVEXEventLogger
Imports DbSetup
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.Threading
Imports System.Resources
Imports GlobalVariables
Imports BCLicense

Public Class AlarmLogFrm

    'resource manager for supporting multi-language forms
    Private LocRM As New System.Resources.ResourceManager("BioCommand.MainStrings", GetType(AlarmLogFrm).Assembly)

    Private batchName As String
    Private errorLogger As QuavovexEventLogger.QUAVOVEXEventLogger
    Private db As DbSetup.DatabaseSetup
    Public Event ParentNotify(sender As Object, e As ChildFormEventArgs)

    ''' <summary>
    ''' Shared by Load and AlarmLog_Refresh and bound through BindingSourceAlarmLog, so refilling it
    ''' updates the grid without rebinding.
    ''' </summary>
    Private dt As New System.Data.DataTable
    ''' <summary>
    ''' Set by the caller and passed to MainForm.DisplayEFT on every timer tick.
    ''' </summary>
    Public Property startTime As DateTime
    Private gbls As GlobalVar

    Public Sub New(ByVal batch As String, ByVal errorLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal culture As CultureInfo, gbl As GlobalVar)
        ' This call is required by the designer.
        Thread.CurrentThread.CurrentUICulture = culture
        InitializeComponent()

        batchName = batch
        errorLogger = errorLog
        gbls = gbl

    End Sub

    Private Sub AlarmLogFrm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try

            ' ParentNotify handlers receive the batch name along with the closing text.
            Dim evnt As New ChildFormEventArgs("AlarmLogFrm Closing", batchName, 0)
            RaiseEvent ParentNotify(Me, evnt)

        Catch ex As Exception
            errorLogger.LogEvent(LogType.Information, LogTargets.AllTargets, "AlarmLogFrm.AlarmLogFrm_FormClosing - " & ex.ToString)

        End Try


    End Sub

    Private Sub AlarmLogFrm_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim sql As String

        Try

            ' The helper is created here rather than in the constructor, so db stays Nothing until
            ' the form has loaded.
            db = New DatabaseSetup(errorLogger)
            Me.Text = LocRM.GetString("StrBatch") & LocRM.GetString("StrColon") & " " & batchName & "  " & LocRM.GetString("StrDashes") & " " & LocRM.GetString("StrAlarmLog")
            ' The query itself has no batch filter; the batch name is passed to GetDb separately.
            sql = "select [AliasName],[Type],[Activity],[DateTime],[Value],[Acknowledgedby] from AlarmLog,Loops where Loops.LoopID = AlarmLog.LoopID"

            db.GetDb(sql, dt, batchName)

            Me.BindingSourceAlarmLog.DataSource = (dt)
            Me.dgvAlarmLog.DataSource = (BindingSourceAlarmLog)
            Me.BindingNavigatorAlarmLog.BindingSource = BindingSourceAlarmLog

            Dim i As Integer

            With dgvAlarmLog
                .ReadOnly = True
                .RowHeadersWidth = 20
                For i = 0 To .Columns.Count - 1

                    .Columns(i).ReadOnly = True
                    .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                Next
                ' Setting a DisplayIndex shifts the other columns. Starting from AliasName, Type,
                ' Activity, DateTime, Value, Acknowledgedby, this gives AliasName, Type, Activity,
                ' Acknowledgedby, DateTime, Value. Moving Value to 1 below then yields AliasName,
                ' Value, Type, Activity, Acknowledgedby, DateTime.
                .Columns("Acknowledgedby").DisplayIndex = 3

                ' DateTime is sized to its visible content while the other columns share the
                ' remaining width.
                .Columns("DateTime").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

                .Columns("AliasName").HeaderText = LocRM.GetString("StrLoopName")
                .Columns("DateTime").HeaderText = LocRM.GetString("StrTimeStamp")
                ' "G" shows the culture's short date plus long time.
                .Columns("DateTime").DefaultCellStyle.Format = "G"

                .Columns("Value").HeaderText = LocRM.GetString("StrPV")
                .Columns("Value").DisplayIndex = 1
                .Columns("Acknowledgedby").HeaderText = LocRM.GetString("StrAcknowledgeby")
                ' The acknowledger column is shown only when both conditions hold.
                If gbls.BioCommandType = GlobalVariables.GlobalVar.Type.BioCommand And gbls.SecurityEnabled Then
                    .Columns("Acknowledgedby").Visible = True
                Else
                    .Columns("Acknowledgedby").Visible = False
                End If
                .Columns("Type").HeaderText = LocRM.GetString("StrType")
                .Columns("Activity").HeaderText = LocRM.GetString("StrActivity")
            End With

            ' Newest alarms are listed first.
            dgvAlarmLog.Sort(dgvAlarmLog.Columns("DateTime"), System.ComponentModel.ListSortDirection.Descending)

            ' DataBindingComplete also clears the selection; this loop covers the rows already
            ' present after sorting.
            For Each row As DataGridViewRow In dgvAlarmLog.Rows
                row.Selected = False
            Next

        Catch ex As Exception
            errorLogger.LogEvent(LogType.Information, LogTargets.AllTargets, "AlarmLogFrm.AlarmLogFrm_Load - " & ex.ToString)
        End Try

    End Sub

    Private Sub dgvAlarmLog_DataBindingComplete(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvAlarmLog.DataBindingComplete
        ' deselect rows after binding view displayed is complete
        Try
            dgvAlarmLog.ClearSelection()
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Information, LogTargets.AllTargets, "AlarmLogFrm.dgvAlarmLog_DataBindingComplete - " & ex.ToString)
        End Try

    End Sub
    Public Sub AlarmLog_Refresh()

        Dim sql As String

        Try
            ' The table stays bound while it is emptied and refilled by the same query. If Load
            ' never ran, db is Nothing and the resulting exception is logged.
            dt.Clear()

            ''use loop ID instead of loopTagName if multi-site
            sql = "select [AliasName],[Type],[Activity],[DateTime],[Value],[Acknowledgedby] from AlarmLog,Loops where Loops.LoopID = AlarmLog.LoopID"

            db.GetDb(sql, dt, batchName)

        Catch ex As Exception
            errorLogger.LogEvent(LogType.Information, LogTargets.AllTargets, "AlarmLogFrm.AlarmLog_Refresh - " & ex.ToString)

        End Try


    End Sub

    ''' <summary>
    ''' Handling this event with an empty body stops the grid from showing its default error dialog
    ''' for bad cell data.
    ''' </summary>
    Private Sub dgvAlarmLog_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvAlarmLog.DataError

    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' refreshes the elapsed time status and the form every second
        Dim temp As String
        Try
            ' In VB a String compared with Nothing also matches "", so both an empty result and
            ' Nothing hide the label.
            temp = MainForm.DisplayEFT(Me, startTime, batchName)
            If (Not temp = Nothing) Then
                ToolStripStatusLabelEFT.Text = temp
                ToolStripStatusLabelEFT.Visible = True
            Else
                ToolStripStatusLabelEFT.Visible = False
            End If
            Me.Refresh()
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Information, LogTargets.AllTargets, "AlarmLogFrm.Timer1_Tick -  " & ex.ToString)
        End Try
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim param As CreateParams = MyBase.CreateParams
            ' Turn off close button
            param.ClassStyle = &H208
            Return param
        End Get
    End Property
    Private Sub AlarmLogFrm_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        Try
            ' The buttons keep fixed offsets from the right edge. For a width of 800, Close lands
            ' at 688, Print at 588 and Copy at 483.
            ButtonClose.Left = Me.Width - 112
            ButtonPrint.Left = Me.Width - 212
            ButtonCopy.Left = Me.Width - 317
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Information, LogTargets.AllTargets, "AlarmLogFrm.AlarmLogFrm_Resize -  " & ex.ToString)
        End Try


    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private WithEvents PD As System.Drawing.Printing.PrintDocument
    Private PPD As PrintDialog

    Private Sub ButtonCopy_Click(sender As Object, e As EventArgs) Handles ButtonCopy.Click

        Dim loc As Point
        loc = New Point(0, 0)
        ' The client origin is converted to screen coordinates so CopyFromScreen grabs exactly the
        ' client area.
        loc = Me.PointToScreen(loc)
        Dim g As Graphics
        g = Me.CreateGraphics()
        Dim formSize As Size = New Size(Me.ClientSize.Width, Me.ClientSize.Height)
        ' memImage is shared with printing, so the previous bitmap is released before it is
        ' replaced.
        If memImage IsNot Nothing Then memImage.Dispose()
        memImage = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, g)
        g.Dispose()
        Dim mg As Graphics = Graphics.FromImage(memImage)
        mg.CopyFromScreen(loc.X, loc.Y, 0, 0, formSize)
        mg.Dispose()
        ' The bitmap stays in memImage until the next copy or print replaces it.
        My.Computer.Clipboard.SetImage(memImage)

    End Sub

    Dim memImage As Bitmap

    Private Sub ButtonPrint_Click(sender As Object, e As EventArgs) Handles ButtonPrint.Click
        Dim loc As Point
        loc = New Point(0, 0)
        loc = Me.PointToScreen(loc)
        Dim g As Graphics
        g = Me.CreateGraphics()
        Dim formSize As Size = New Size(Me.ClientSize.Width, Me.ClientSize.Height)
        ' The screen is captured before the print dialog opens, so the dialog does not appear in
        ' the image.
        memImage = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, g)
        g.Dispose()
        Dim mg As Graphics = Graphics.FromImage(memImage)
        mg.CopyFromScreen(loc.X, loc.Y, 0, 0, formSize)
        mg.Dispose()

        PD = New System.Drawing.Printing.PrintDocument
        PPD = New PrintDialog
        PPD.Document = PD

        PPD.UseEXDialog = True

        If PPD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' Print raises PrintPage, which draws memImage, so the bitmap must stay alive until
            ' Print returns and is disposed only afterwards.
            PD.Print()
        End If

        PD.Dispose()
        memImage.Dispose()

    End Sub

    Private Sub PD_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD.PrintPage
        Dim lpBrush As Brush = New SolidBrush(Color.Black)
        Dim lpFont As Font = New Font("Arial", 8, FontStyle.Bold)
        ' Print the form title and the captured form image
        e.Graphics.DrawString(Me.Text, lpFont, lpBrush, 75, 75)
        ' The title sits at 75,75 and the captured image 25 units below it at the same left
        ' margin.
        e.Graphics.DrawImage(memImage, 75, 100)

        lpFont.Dispose()
        lpBrush.Dispose()

    End Sub


End Class
