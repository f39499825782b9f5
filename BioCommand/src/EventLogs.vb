Imports NbsEventLogger
Imports DbSetup
Imports System.Threading
Imports System.Resources
Imports System.Globalization

Public Class EventLogs
    Private LocRM As New ResourceManager("BioCommand.MainStrings", GetType(EventLogs).Assembly)
    Private databaseName As String
    Private databaseType As String
    Private recipeID As Decimal
    Private db As DatabaseSetup
    Private eventLogDT As New DataTable
    Private errorLogger As NbsEventLogger.NBSEventLogger
    ''' <summary>
    ''' The caller sets this. Each timer tick passes it to MainForm.DisplayEFT.
    ''' </summary>
    Public Property startTime As DateTime
    Private _updatetable As Boolean


#Region "Public Declarations"

    ' Events 
    Public Event ParentNotify(ByVal Sender As Object, ByVal e As ChildFormEventArgs)

#End Region


    ''' <summary>
    ''' The UI culture is set before InitializeComponent so ApplyResources, and LocRM.GetString
    ''' later, load strings for that culture rather than the thread's previous one.
    ''' </summary>
    Public Sub New(ByVal database As String, ByVal type As String, ByVal errorLog As NbsEventLogger.NBSEventLogger, ByVal culture As CultureInfo)

        Try
            ' Set the current UI language to the language selected 
            ' by the user (either English or French).
            Thread.CurrentThread.CurrentUICulture = culture

            InitializeComponent()

            ' Display database name as part of the form text
            databaseName = database
            databaseType = type

            errorLogger = errorLog
            db = New DatabaseSetup(errorLogger)
            Me.Text = LocRM.GetString("StrBatch") & LocRM.GetString("StrColon") & " " & databaseName & "  " & LocRM.GetString("StrDashes") & " " & LocRM.GetString("StrEventLog")
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "EventLogs.new -  " + ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' The class style is replaced outright rather than combined with the base value.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ClassStyle = &H208
            Return cp
        End Get
    End Property

    Public WriteOnly Property UpdateTable As Boolean
        Set(value As Boolean)
            Try
                ' If the flag is set, re-call the GetDb function, which refreshes
                ' the DataGridView.
                If value = True Then
                    ' Rows are cleared first so the grid shows only what GetDb puts in the table.
                    ' Setting False does nothing, and the value is never stored.
                    eventLogDT.Clear()
                    db.GetDb(eventLogDT, databaseName, DbSetup.DatabaseSetup.DatabaseTables.tblEventLogHeader.ToString)
                End If
            Catch ex As Exception
                errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "EventLogs.UpdateTable -  " + ex.ToString)
            End Try
        End Set
    End Property
    Private Sub EventLogs_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Tell the parent form
            ' that this form is closing.
            Dim evArgs As New ChildFormEventArgs("EventLogsFrm Closing", databaseName, 0)
            RaiseEvent ParentNotify(Me, evArgs)
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "EventLogs.EventLogs_FormClosing -  " + ex.ToString())
        End Try
    End Sub
    Private Sub EventLogs_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Load header data from main alarm table
            db.GetDb(eventLogDT, databaseName, DatabaseSetup.DatabaseTables.tblEventLogHeader.ToString)

            ' Bind data grid view to data in alarm table. The source gets the table before the grid
            ' is bound to it, so the grid makes its columns from the table's.
            BindingSource1.DataSource = eventLogDT
            dgvEventLogs.DataSource = Me.BindingSource1
            BindingNavigator1.BindingSource = BindingSource1

            With dgvEventLogs
                .ReadOnly = True
                .RowHeadersWidth = 20
                For I = 0 To .Columns.Count - 1
                    .Columns(I).Width = 115
                    ' With AutoSizeMode None, the fixed 115 width holds until the user resizes a
                    ' column.
                    .Columns(I).ReadOnly = True
                    .Columns(I).AutoSizeMode = DataGridViewAutoSizeColumnMode.None

                Next
                .Columns("EventID").Visible = False
                .Columns("Value").Visible = False
                .Columns("TimeStamp").DefaultCellStyle.Format = "G"
            End With

            ' Descending TimeStamp order puts the newest records at the top. Columns are looked up
            ' by name here and above, so a table without "EventID", "Value" or "TimeStamp" throws,
            ' and the catch logs it and skips the remaining steps.
            dgvEventLogs.Sort(dgvEventLogs.Columns("TimeStamp"), System.ComponentModel.ListSortDirection.Descending)

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "EventLogs.EventLogs_Load -  " + ex.ToString)
        End Try

    End Sub
    Private Sub dgvEventLogs_DataBindingComplete(sender As System.Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvEventLogs.DataBindingComplete
        Try
            dgvEventLogs.ClearSelection()
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "EventLogs.dgvEventLogs_DataBindingComplete -  " + ex.ToString())
        End Try
    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Update EFT Display if necessary
            Dim str As String = MainForm.DisplayEFT(Me, startTime, databaseName)
            ' For strings, VB treats Nothing and "" as equal here, so an empty result also hides
            ' the label.
            If str <> Nothing Then
                ' Indicates an in-progress EFT timer exists for this database
                ToolStripStatusLabelEFT.Text = str
                ToolStripStatusLabelEFT.Visible = True
            Else
                ' EFT timer is over
                ToolStripStatusLabelEFT.Visible = False
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmLogFrm.Timer1_Tick -  " + ex.ToString())
        End Try
    End Sub

    Private Sub ButtonClose_Click(sender As System.Object, e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub EventLogs_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        Try
            ' Offsets use the outer form size so the buttons stay pinned near the bottom-right
            ' corner. For a width of 800, Close sits at 664, Print at 564 and Copy at 459, all 58
            ' pixels above the bottom edge.
            ButtonClose.Left = Me.Width - 136
            ButtonClose.Top = Me.Height - 58

            ButtonPrint.Left = Me.Width - 236
            ButtonPrint.Top = Me.Height - 58

            ButtonCopy.Left = Me.Width - 341
            ButtonCopy.Top = Me.Height - 58

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "EventLogs.EventLogs_Resize -  " + ex.ToString)
        End Try

    End Sub
    Private Sub ButtonCopy_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCopy.Click
        Dim upperLeftSource As New Point(0, 0)
        ' An image of the existing DialogBox, used for printing it.
        Dim upperLeftDestination As Point = PointToScreen(upperLeftSource)
        ' Copy screen image to the memory bitmap.
        Dim graphicsSource As Graphics = CreateGraphics()
        Dim bounds As New Size(ClientSize.Width, ClientSize.Height)
        ' CopyFromScreen takes the pixels currently on screen at the client area, so any window
        ' covering this one at that moment is captured too.
        If memImage IsNot Nothing Then memImage.Dispose()
        memImage = New Bitmap(ClientSize.Width, ClientSize.Height, graphicsSource)
        graphicsSource.Dispose()
        Dim graphicsDest As Graphics = Graphics.FromImage(memImage)
        graphicsDest.CopyFromScreen(upperLeftDestination.X, upperLeftDestination.Y, _
                        0, 0, bounds)
        graphicsDest.Dispose()

        ' memImage stays in the field after copying. Print takes a fresh capture before use.
        My.Computer.Clipboard.SetImage(memImage)
    End Sub

    Private WithEvents PD As Printing.PrintDocument

    Private Sub ButtonPrint_Click(sender As System.Object, e As System.EventArgs) Handles ButtonPrint.Click
        ' An upper Left stObust at the client area.
        Dim upperLeftSource As New Point(0, 0)
        ' An image of the existing DialogBox, used for printing it.
        Dim upperLeftDestination As Point = PointToScreen(upperLeftSource)
        ' Copy screen image to the memory bitmap.
        Dim graphicsSource As Graphics = CreateGraphics()
        Dim bounds As New Size(ClientSize.Width, ClientSize.Height)
        memImage = New Bitmap(ClientSize.Width, ClientSize.Height, graphicsSource)
        graphicsSource.Dispose()
        Dim graphicsDest As Graphics = Graphics.FromImage(memImage)
        graphicsDest.CopyFromScreen(upperLeftDestination.X, upperLeftDestination.Y, _
                        0, 0, bounds)
        graphicsDest.Dispose()

        ' You can print to the default printer without the printdialog.
        PD = New Drawing.Printing.PrintDocument
        PPD = New PrintDialog

        ' Set the source of the print dialog to our printing document
        PPD.Document() = PD

        ' Change to the Extended Print Dialog
        PPD.UseEXDialog = True

        Dim FPD As DialogResult

        ' Display the print dialog
        FPD = PPD.ShowDialog()

        ' If the print dialog is canceled, do not print the document.
        If FPD = DialogResult.OK Then
            ' Do the printing.
            PD.Print()
        End If
        ' The document is disposed whether or not the dialog was confirmed. The next click makes a
        ' new one.
        PD.Dispose()
        memImage.Dispose()
        PPD.Dispose()
    End Sub
    ''' <summary>
    ''' HasMorePages is never set, so exactly one page prints. The title is drawn at (75,75) and the
    ''' capture below it at (75,100), in the page's default units.
    ''' </summary>
    Private Sub PD_PrintPage(ByVal sender As Object, _
    ByVal e As Drawing.Printing.PrintPageEventArgs) _
    Handles PD.PrintPage
        Dim br As System.Drawing.Brush
        br = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim font As New Drawing.Font("Arial", 8, Drawing.FontStyle.Bold)
        e.Graphics.DrawString(Me.Text, font, br, 75, 75)
        e.Graphics.DrawImage(memImage, 75, 100)

        font.Dispose()
        br.Dispose()
    End Sub
    Private memImage As Bitmap

    Private PPD As System.Windows.Forms.PrintDialog
End Class
