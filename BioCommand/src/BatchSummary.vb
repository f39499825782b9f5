' Shows one batch's control loop status as a read-only grid bound to a DataTable owned by the
' caller, and colours the Loop Name cell red for loops that have alarms. Clicking certain cells
' opens a ChangeSetpoint dialog. When a number is entered, the form raises ParentNotify with the
' clicked DataRow as sender and a ChildFormEventArgs whose text names the parameter. The form
' itself never writes the new value anywhere. A timer redraws the alarm colours after rows are
' added or removed, and it refreshes a status label from MainForm.DisplayEFT. The constructor must
' run before Load, because Load binds the table that the constructor stores. The copy and print
' buttons both take a screen capture of the client area into the shared memImage bitmap.
Imports DbSetup
Imports System.Threading
Imports System.Globalization
Imports System.Drawing.Printing

Public Class BatchSummary

    ''' <summary>
    ''' Supplies every localized title, header and dialog caption through GetString. The lookup uses
    ''' the thread UI culture that the constructor sets.
    ''' </summary>
    Private LocRM As New System.Resources.ResourceManager("BioCommand.MainStrings", GetType(BatchSummary).Assembly)
    Dim gbls As GlobalVariables.GlobalVar
    Dim culture As CultureInfo
    ''' <summary>
    ''' Holds references to the caller's tables, not copies. Rows that the caller adds or removes
    ''' show up in the grid through the binding, and they fire the RowsAdded and RowsRemoved
    ''' handlers below.
    ''' </summary>
    Dim CurrentStatusdt As DataTable
    Dim CurrentAlarmsdt As DataTable
    Dim db As String
    Dim runningBatch As Boolean
    Dim dataLogger As BCDataLogger.clsBatchDataLogger
    Dim errorLogger As NbsEventLogger.NBSEventLogger

    ''' <summary>
    ''' The sender is this form when the form is closing, or the affected DataRow when a loop
    ''' parameter changes, so handlers must check the event text before casting the sender.
    ''' </summary>
    Public Event ParentNotify(ByVal Sender As Object, ByVal e As ChildFormEventArgs)

    Dim database As DatabaseSetup
    ''' <summary>
    ''' Read on every timer tick and passed to MainForm.DisplayEFT together with the batch name.
    ''' </summary>
    Dim _startTime As Date
    ''' <summary>
    ''' Holds the latest screen capture. PD_PrintPage draws from it, so it must stay undisposed
    ''' until PD.Print returns.
    ''' </summary>
    Dim memImage As Bitmap

    ''' <summary>
    ''' Declared WithEvents so that assigning a new PrintDocument in ButtonPrint_Click attaches
    ''' PD_PrintPage automatically.
    ''' </summary>
    Private WithEvents PD As PrintDocument
    Private PPD As PrintDialog
    Dim formText As String
    Dim count As Integer

    Dim getstartTime As Boolean = True

    ''' <summary>
    ''' Tells the next timer tick to repaint alarm colours over the whole grid. Load and the row add
    ''' and remove handlers set it, and the tick clears it after one pass.
    ''' </summary>
    Dim formjustLoaded As Boolean = False

    Public Property startTime As Date
        Get
            Return _startTime
        End Get
        Set(value As Date)
            _startTime = value
        End Set
    End Property

    ''' <summary>
    ''' Raises ParentNotify with the text "AlarmLogFrm Closing", the batch name and a value of 0.
    ''' The parent can use this to drop its reference to this form.
    ''' </summary>
    Private Sub BatchSummary_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim evnt As New ChildFormEventArgs("AlarmLogFrm Closing", db, 0)
            RaiseEvent ParentNotify(Me, evnt)

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, "BatchSummary.BatchSummary_FormClosing -  " & ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' ORs the two class style bits into 520, so the window accepts double-clicks and the
    ''' system-menu Close item is disabled. Closing is then left to ButtonClose.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            'Windows Class Styles
            cp.ClassStyle = 8 Or 512 '0x0008=CS_DBLCLKS
            '                         0x0200=CS_NOCLOSE - Disable Close in System Menu
            Return cp
        End Get
    End Property
    Private _read_only As Boolean
    ''' <summary>
    ''' Turning read-only on disables the whole grid, so no cell click can open a parameter dialog,
    ''' and it appends the read-only suffix to the title. Turning it off restores both. The title is
    ''' built from db, so this must only be set after the constructor has run.
    ''' </summary>
    Public Property ReadOnlyMode As Boolean
        Get
            Return _read_only
        End Get
        Set(value As Boolean)
            Try
                _read_only = value
                If value Then
                    dgvSummary.Enabled = False
                    formText = LocRM.GetString("StrBatch") + LocRM.GetString("StrColon") + " " + db + "  " + LocRM.GetString("StrDashes") + " " + LocRM.GetString("StrBatchSummary") + LocRM.GetString("StrReadOnly")
                    Me.Text = formText
                Else
                    formText = LocRM.GetString("StrBatch") + LocRM.GetString("StrColon") + " " + db + "  " + LocRM.GetString("StrDashes") + " " + LocRM.GetString("StrBatchSummary")
                    Me.Text = formText
                    dgvSummary.Enabled = True
                End If
            Catch ex As Exception
                errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, "BatchSummary.ReadOnlyMode - " & ex.ToString)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Binds the grid through BindingSource1 to the status table, then sizes, localizes and formats
    ''' columns by name. Any missing column name throws, and the error is logged.
    ''' </summary>
    Private Sub BatchSummary_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.ToolStripStatusLabelEFT.Visible = False
            Me.BindingSource1.DataSource = CurrentStatusdt
            Me.dgvSummary.DataSource = Me.BindingSource1

            With dgvSummary
                .ReadOnly = True
                .RowHeadersWidth = 20
                Dim c As Integer
                ' Starts at 1, so column 0 keeps its designer width. The fixed width of 62 is then
                ' overridden below for the wider named columns.
                For c = 1 To .Columns.Count - 1
                    .Columns(c).Width = 62
                    .Columns(c).ReadOnly = True
                    .Columns(c).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                Next
                ' Column 0 of each grid row is compared with alarm LoopIDs in the highlighting
                ' code, so those comparisons still work while this column is hidden.
                .Columns("LoopID").Visible = False
                .Columns("Loop Name").Width = 110
                .Columns("Time Stamp").Width = 135
                .Columns("Proportional").Width = 70
                .Columns("Derivative").Width = 70

                .Columns("Loop Name").HeaderText = LocRM.GetString("StrLoopName")
                .Columns("Loop Name").SortMode = DataGridViewColumnSortMode.NotSortable

                .Columns("SP").HeaderText = LocRM.GetString("StrSP")
                .Columns("SP").SortMode = DataGridViewColumnSortMode.NotSortable
                ' This format always shows at least one decimal and at most four. For example, 12
                ' shows as "12.0" and 3.14159 shows as "3.1416".
                .Columns("SP").DefaultCellStyle.Format = "#####0.0###"

                .Columns("PV").HeaderText = LocRM.GetString("StrPV")
                .Columns("PV").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("PV").DefaultCellStyle.Format = "#####0.0###"

                .Columns("Output").HeaderText = LocRM.GetString("StrOutput")
                .Columns("Output").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("Output").DefaultCellStyle.Format = "#####0.0###"

                .Columns("Mode").HeaderText = LocRM.GetString("StrMode")
                .Columns("Mode").SortMode = DataGridViewColumnSortMode.NotSortable

                .Columns("Units").HeaderText = LocRM.GetString("StrUnits")
                .Columns("Units").SortMode = DataGridViewColumnSortMode.NotSortable
                ' Setting a DisplayIndex shifts the other columns around it. Units, Quality and
                ' Time Stamp are placed one after another, so their final order depends on the
                ' order of these assignments.
                .Columns("Units").DisplayIndex = 14

                .Columns("Quality").HeaderText = LocRM.GetString("StrQuality")
                .Columns("Quality").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("Quality").DisplayIndex = 14

                .Columns("Time Stamp").HeaderText = LocRM.GetString("StrTimeStamp")
                .Columns("Time Stamp").DefaultCellStyle.Format = "G" 'by default this will show date and time
                .Columns("Time Stamp").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("Time Stamp").DisplayIndex = 15

                .Columns("Proportional").HeaderText = LocRM.GetString("StrProportional")
                .Columns("Proportional").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("Proportional").DefaultCellStyle.Format = "#####0.0###"

                .Columns("Integral").HeaderText = LocRM.GetString("StrIntegral")
                .Columns("Integral").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("Integral").DefaultCellStyle.Format = "#####0.0###"

                .Columns("Derivative").HeaderText = LocRM.GetString("StrDerivative")
                .Columns("Derivative").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("Derivative").DefaultCellStyle.Format = "#####0.0###"
                ' Hidden, but it still takes part in the column index checks in the click handler.
                .Columns("Derivative").Visible = False

                .Columns("Deadband").HeaderText = LocRM.GetString("StrDeadband")
                .Columns("Deadband").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("Deadband").DefaultCellStyle.Format = "#####0.0###"

                .Columns("Totalizer").HeaderText = LocRM.GetString("StrTotalizer")
                .Columns("Totalizer").SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns("Totalizer").DefaultCellStyle.Format = "#####0.0###"

                .Columns("ControlMode").Visible = False
                .Columns("SPL").Visible = False
                .Columns("SPH").Visible = False
                .Columns("Unused1").Visible = False
            End With

            ' Requests a full alarm colouring on the first tick, once the bound rows exist.
            formjustLoaded = True

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, "BatchSummary.BatchSummary_Load -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The UI culture is set before InitializeComponent so that designer resources and every later
    ''' LocRM lookup load in the requested language. The change applies to the whole calling thread,
    ''' not just this form.
    ''' </summary>
    Public Sub New(ByVal database As String, ByRef CurrentStatusdatatable As DataTable, ByRef CurrentAlarmsDatatable As DataTable, ByVal datalog As BCDataLogger.clsBatchDataLogger, ByVal errorLog As NbsEventLogger.NBSEventLogger, ByVal culture As CultureInfo, ByRef gbl As GlobalVariables.GlobalVar)
        Try
            Me.culture = culture
            Thread.CurrentThread.CurrentUICulture = culture
            InitializeComponent()
            CurrentStatusdt = CurrentStatusdatatable
            CurrentAlarmsdt = CurrentAlarmsDatatable
            db = database
            runningBatch = True
            dataLogger = datalog
            errorLogger = errorLog
            Me.database = New DatabaseSetup(errorLogger)
            ' The same title text is rebuilt by ReadOnlyMode. Keep the two in step if the format
            ' changes.
            formText = LocRM.GetString("StrBatch") + LocRM.GetString("StrColon") + " " + db + "  " + LocRM.GetString("StrDashes") + " " + LocRM.GetString("StrBatchSummary")

            Me.Text = formText
            Me.gbls = gbl

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, "BatchSummary.new -  " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' The grid column index chooses which parameter to edit. The mapping is 2 for SP, 12 for
    ''' proportional, 13 for integral, 14 for derivative, 11 for deadband and 5 for control mode.
    ''' The current value comes from the same index in the bound table, except mode, which reads
    ''' item 9. Moving columns with DisplayIndex does not change ColumnIndex. Grid rows are looked
    ''' up by the same row index in CurrentStatusdt, which works while the grid shows the table in
    ''' its own order.
    ''' </summary>
    Private Sub dgvSummary_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvSummary.CellMouseClick
        Try
            ' Checking RowIndex >= 0 skips clicks on the column header, whose row index is -1.
            ' Item(1) is passed as the loop name shown in the dialog.
            If e.ColumnIndex = 2 Then
                If e.RowIndex >= 0 Then
                    Using chngSetpt As New ChangeSetpoint(LocRM.GetString("StrChangeSetpoint"), CurrentStatusdt.Rows(e.RowIndex).Item(1).ToString, CSng(CurrentStatusdt.Rows(e.RowIndex).Item(2)), db, errorLogger, culture, gbls, False)
                    chngSetpt.StartPosition = FormStartPosition.CenterParent
                    chngSetpt.ShowDialog()
                    Dim f As Single
                    ' An empty text box after the dialog closes raises nothing. Text such as "2.5"
                    ' converts with CSng under the current culture to 2.5 and is sent as the event
                    ' value.
                    If chngSetpt.TextBoxSP.Text <> Nothing Then
                        ' If the text is not numeric, no event is raised.
                        If IsNumeric(chngSetpt.TextBoxSP.Text) Then
                            f = CSng(chngSetpt.TextBoxSP.Text)
                        Else
                            Exit Sub
                        End If
                        Dim evnt As New ChildFormEventArgs("Setpoint Changed", db, f)
                        ' The DataRow is passed as the sender so the parent can tell which loop
                        ' the new value belongs to.
                        RaiseEvent ParentNotify(CurrentStatusdt.Rows(e.RowIndex), evnt)
                    End If
                    End Using
                End If

            ElseIf e.ColumnIndex = 12 Then
                If e.RowIndex >= 0 Then
                    ' These dialog captions are literal English rather than resource strings,
                    ' unlike the SP branch.
                    Using chngSetpt As New ChangeSetpoint("Change Proportional Gain of Loop : ", CurrentStatusdt.Rows(e.RowIndex).Item(1).ToString, CSng(CurrentStatusdt.Rows(e.RowIndex).Item(12)), db, errorLogger, culture, gbls, False)
                    chngSetpt.StartPosition = FormStartPosition.CenterParent
                    chngSetpt.ShowDialog()
                    Dim f As Single
                    If chngSetpt.TextBoxSP.Text <> Nothing Then
                        If IsNumeric(chngSetpt.TextBoxSP.Text) Then
                            f = CSng(chngSetpt.TextBoxSP.Text)
                        Else
                            Exit Sub
                        End If
                        Dim evnt As New ChildFormEventArgs("PGain Changed", db, f)
                        RaiseEvent ParentNotify(CurrentStatusdt.Rows(e.RowIndex), evnt)
                    End If
                    End Using
                End If

            ElseIf e.ColumnIndex = 13 Then
                If e.RowIndex >= 0 Then
                    Using chngSetpt As New ChangeSetpoint("Change Integral Gain of Loop : ", CurrentStatusdt.Rows(e.RowIndex).Item(1).ToString, CSng(CurrentStatusdt.Rows(e.RowIndex).Item(13)), db, errorLogger, culture, gbls, False)
                    chngSetpt.StartPosition = FormStartPosition.CenterParent
                    chngSetpt.ShowDialog()
                    Dim f As Single
                    If chngSetpt.TextBoxSP.Text <> Nothing Then
                        If IsNumeric(chngSetpt.TextBoxSP.Text) Then
                            f = CSng(chngSetpt.TextBoxSP.Text)
                        Else
                            Exit Sub
                        End If
                        Dim evnt As New ChildFormEventArgs("IGain Changed", db, f)
                        RaiseEvent ParentNotify(CurrentStatusdt.Rows(e.RowIndex), evnt)
                    End If
                    End Using
                End If

            ElseIf e.ColumnIndex = 14 Then
                If e.RowIndex >= 0 Then
                    Using chngSetpt As New ChangeSetpoint("Change Derivative Gain of Loop : ", CurrentStatusdt.Rows(e.RowIndex).Item(1).ToString, CSng(CurrentStatusdt.Rows(e.RowIndex).Item(14)), db, errorLogger, culture, gbls, False)
                    chngSetpt.StartPosition = FormStartPosition.CenterParent
                    chngSetpt.ShowDialog()
                    Dim f As Single
                    If chngSetpt.TextBoxSP.Text <> Nothing Then
                        If IsNumeric(chngSetpt.TextBoxSP.Text) Then
                            f = CSng(chngSetpt.TextBoxSP.Text)
                        Else
                            Exit Sub
                        End If
                        Dim evnt As New ChildFormEventArgs("DGain Changed", db, f)
                        RaiseEvent ParentNotify(CurrentStatusdt.Rows(e.RowIndex), evnt)
                    End If
                    End Using
                End If
            ElseIf e.ColumnIndex = 11 Then
                If e.RowIndex >= 0 Then
                    Using chngSetpt As New ChangeSetpoint("Change Dead Band of Loop : ", CurrentStatusdt.Rows(e.RowIndex).Item(1).ToString, CSng(CurrentStatusdt.Rows(e.RowIndex).Item(11)), db, errorLogger, culture, gbls, False)
                    chngSetpt.StartPosition = FormStartPosition.CenterParent
                    chngSetpt.ShowDialog()

                    Dim f As Single
                    If chngSetpt.TextBoxSP.Text <> Nothing Then
                        If IsNumeric(chngSetpt.TextBoxSP.Text) Then
                            f = CSng(chngSetpt.TextBoxSP.Text)
                        Else
                            ' As in the SP and gain branches, non-numeric text here raises no
                            ' event.
                            Exit Sub
                        End If


                        Dim evnt As New ChildFormEventArgs("DBGain Changed", db, f)
                        RaiseEvent ParentNotify(CurrentStatusdt.Rows(e.RowIndex), evnt)
                    End If
                    End Using


                End If

            ElseIf e.ColumnIndex = 5 Then
                If e.RowIndex >= 0 Then
                    If e.RowIndex >= 0 Then
                        ' The mode branch passes True as the last dialog argument, while the other
                        ' branches pass False, and it seeds the dialog with item 9 rather than the
                        ' clicked column.
                        Using chngSetpt As New ChangeSetpoint("Change Control Mode of Loop : ", CurrentStatusdt.Rows(e.RowIndex).Item(1).ToString, CSng(CurrentStatusdt.Rows(e.RowIndex).Item(9)), db, errorLogger, culture, gbls, True)
                        chngSetpt.StartPosition = FormStartPosition.CenterParent
                        chngSetpt.ShowDialog()
                        Dim f As Single
                        If chngSetpt.TextBoxSP.Text <> Nothing Then
                            If IsNumeric(chngSetpt.TextBoxSP.Text) Then
                                f = CSng(chngSetpt.TextBoxSP.Text)
                            Else
                                Exit Sub
                            End If
                            Dim evnt As New ChildFormEventArgs("CntrlMode Changed", db, f)
                            RaiseEvent ParentNotify(CurrentStatusdt.Rows(e.RowIndex), evnt)
                        End If
                        End Using
                    End If
                End If
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, "BatchSummary.dgvSummary_CellMouseClick -  " & ex.ToString)
        End Try
    End Sub

    Private Sub dgvSummary_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvSummary.DataBindingComplete
        Try
            ' Clears the default selection of the first row after each rebind, so no row looks
            ' selected when nobody clicked it.
            Me.dgvSummary.ClearSelection()
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, "BatchSummary.dgvSummary_DataBindingComplete -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Handling DataError with an empty body stops the grid from showing its default error dialog
    ''' for values that fail to format. Such errors are dropped silently.
    ''' </summary>
    Private Sub dgvSummary_DataError1(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvSummary.DataError
    End Sub

    ''' <summary>
    ''' Matches ev.value against column 0 of every row. An alarm that is generated turns the loop
    ''' red. A cleared or deleted alarm turns it white only when the batch's alarm table holds fewer
    ''' than two rows for that loop. For example, if loop 7 has two alarms and one is cleared,
    ''' Select still returns 2 and the cell stays red. This check reads
    ''' bDict(ev.batchName).CurrentAlarmDT, not this form's CurrentAlarmsdt.
    ''' </summary>
    Public Sub HighLight_AlarmRow(ByVal ev As ChildFormEventArgs)
        Try
            ' highlights or un-highlights an alarmed loop in the summary table
            Dim row As DataGridViewRow

            For Each row In Me.dgvSummary.Rows
                If ev.Text = "Alarm Generated" Then
                    If row.Cells(0).Value = ev.value Then
                        row.Cells("Loop Name").Style.BackColor = Color.Red
                    End If

                ElseIf (ev.Text = "Alarm Cleared") Or (ev.Text = "Alarm Deleted") Then
                    If row.Cells(0).Value = ev.value Then
                        ' check this loop is not in alarm for something else
                        If bDict(ev.batchName).CurrentAlarmDT.Select("LoopID = " & row.Cells(0).Value).Length < 2 Then
                            row.Cells("Loop Name").Style.BackColor = Color.White
                        End If
                    End If

                End If
            Next

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, "BatchSummary.HighLight_AlarmRow -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' When the flag is set, compares every alarm row with every grid row and marks matches red.
    ''' This pass never resets a cell to white, so clearing colours is left to HighLight_AlarmRow.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try

            If formjustLoaded Then
                Dim loopAlarm As DataRow
                For Each loopAlarm In CurrentAlarmsdt.Rows
                    Dim row As DataGridViewRow
                    For Each row In Me.dgvSummary.Rows
                        If row.Cells(0).Value = loopAlarm("LoopID") Then
                            row.Cells("Loop Name").Style.BackColor = Color.Red
                        End If
                    Next
                Next

                formjustLoaded = False
            End If

            ' The label appears the first time DisplayEFT returns text. Later empty results leave
            ' it showing its last text.
            Dim str As String = MainForm.DisplayEFT(Me, startTime, db)
            If str <> Nothing Then
                Me.ToolStripStatusLabelEFT.Text = str
                Me.ToolStripStatusLabelEFT.Visible = True
            End If


        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, "BatchSummary.Timer1_Tick -  " & ex.ToString)
        End Try
    End Sub
    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Keeps the three buttons at fixed distances from the right edge of the form. For example, a
    ''' width of 800 places Close at 688, Print at 588 and Copy at 483.
    ''' </summary>
    Private Sub BatchSummary_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            'To adjust location of buttons and labels on panel
            Me.ButtonClose.Left = Me.Width - 112
            Me.ButtonPrint.Left = Me.Width - 212
            Me.ButtonCopy.Left = Me.Width - 317

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, "BatchSummary.BatchSummary_Resize -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Newly bound rows carry no colour, so the next tick repaints alarms.
    ''' </summary>
    Private Sub dgvSummary_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles dgvSummary.RowsAdded
        formjustLoaded = True
    End Sub

    Private Sub dgvSummary_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles dgvSummary.RowsRemoved
        formjustLoaded = True
    End Sub

    ''' <summary>
    ''' Copies screen pixels at the client area's screen position, so any window lying over the form
    ''' is captured as well. The old bitmap is disposed before it is replaced, and the new one goes
    ''' to the clipboard as an image.
    ''' </summary>
    Private Sub ButtonCopy_Click(sender As Object, e As EventArgs) Handles ButtonCopy.Click
        Dim surface As Point = New Point(0, 0)
        surface = PointToScreen(surface)
        Dim grafix As Graphics = CreateGraphics()
        Dim size As Size = New Size(ClientSize.Width, ClientSize.Height)
        If memImage IsNot Nothing Then memImage.Dispose()
        memImage = New Bitmap(ClientSize.Width, ClientSize.Height, grafix)
        grafix.Dispose()
        Using g As Graphics = Graphics.FromImage(memImage)
            g.CopyFromScreen(surface.X, surface.Y, 0, 0, size)
        End Using
        My.Computer.Clipboard.SetImage(memImage)
    End Sub

    Private Sub ButtonPrint_Click(sender As Object, e As EventArgs) Handles ButtonPrint.Click
        Dim surface As Point = New Point(0, 0)
        surface = PointToScreen(surface)
        Dim grafix As Graphics = CreateGraphics()
        Dim size As Size = New Size(ClientSize.Width, ClientSize.Height)
        ' The new PrintDocument below is assigned to the WithEvents field, which hooks up
        ' PD_PrintPage. PD.Print then raises that event and draws this capture before the bitmap
        ' is disposed at the end of this method.
        memImage = New Bitmap(ClientSize.Width, ClientSize.Height, grafix)
        grafix.Dispose()
        Using g As Graphics = Graphics.FromImage(memImage)
            g.CopyFromScreen(surface.X, surface.Y, 0, 0, size)
        End Using

        PD = New PrintDocument()
        PPD = New PrintDialog
        PPD.Document = PD
        PPD.UseEXDialog = True

        If PPD.ShowDialog() = DialogResult.OK Then
            PD.Print()
        End If

        PD.Dispose()
        memImage.Dispose()
        PPD.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the form title and, below it, the captured image at fixed offsets of 75 page units
    ''' from the left. No further pages are requested, so each print job is a single page.
    ''' </summary>
    Private Sub PD_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD.PrintPage
        Dim drawBrush As Brush = New SolidBrush(Color.Black)
        Dim drawFont As New Font("Arial", 8, FontStyle.Bold)
        e.Graphics.DrawString((Me.Text), drawFont, drawBrush, 75, 75)
        e.Graphics.DrawImage(memImage, 75, 100)

        drawFont.Dispose()
        drawBrush.Dispose()
    End Sub

End Class
