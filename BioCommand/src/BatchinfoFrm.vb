''' <summary>
''' Shows one batch's stored settings and lets the user change its data-log interval and time
''' display format, reset its EFT, or end it. The constructor sets the UI culture and title; Load
''' creates the database helper, reads the batch row from the "RecipeDatabase" Batch table and looks
''' up the recipe name. Handlers write changes back to the database, and the display-format handlers
''' also update the open views in Globals.bDict. Through ParentNotify the parent learns of closing,
''' ending, EFT reset and interval changes, and a timer asks MainForm for the EFT text to show.
''' </summary>
Public Class BatchinfoFrm

    ' Event to inform the parent form that user has clicked on various buttons 
    Public Event ParentNotify(ByVal Sender As Object, ByVal e As ChildFormEventArgs)

    ''' <summary>
    ''' Choices are in minutes; the Batch table stores the value multiplied by 60, so 0.25 is stored
    ''' as 15 and a stored 900 selects 15.
    ''' </summary>
    Private dataLogInterval() As Single = {0.25, 0.5, 0.75, 1, 3, 6, 12, 15, 30, 60}
    ''' <summary>
    ''' Passed to MainForm.DisplayEFT on every timer tick; this form never sets it, so the owner
    ''' must assign it.
    ''' </summary>
    Public Property startTime As DateTime
    Private LocRM As New System.Resources.ResourceManager("BioCommand.MainStrings", GetType(BatchinfoFrm).Assembly)
    ''' <summary>
    ''' Key for the row filter in both Batch tables, the database name for the batch's own tables,
    ''' and the key into Globals.bDict.
    ''' </summary>
    Private batchName As String
    ''' <summary>
    ''' Stays Nothing until Load runs, and every database handler below depends on it.
    ''' </summary>
    Private db As DbSetup.DatabaseSetup
    Private errorLogger As NbsEventLogger.NBSEventLogger
    Private gbls As GlobalVariables.GlobalVar

    '**************************************************************************************************
    ' 
    ' Form_Closing Event
    '
    '**************************************************************************************************
    Private Sub BatchinfoFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try

            ' The sender here is the form itself, while the End Batch, Start Batch and interval
            ' events pass a plain string as sender.
            Dim childevent As New ChildFormEventArgs("BatchinfoFrm Closing", batchName, 0)
            RaiseEvent ParentNotify(Me, childevent)
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.Database, "BatchinfoFrm.BatchinfoFrm_FormClosing -  " + ex.ToString)

        End Try

    End Sub

    '**************************************************************************************************
    '**************************************************************************************************
    ' 
    ' Form_Load Event
    '
    '**************************************************************************************************
    Private Sub BatchinfoFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Get batch information from DB and display it

            Dim table As DataTable = New DataTable
            ' Must be created before the radio buttons are set below, because setting one fires
            ' its CheckedChanged handler, which uses db.
            db = New DbSetup.DatabaseSetup(errorLogger)
            db.GetDb(table, "RecipeDatabase", "Batch")
            ' The filter is built from the batch name. If no row matches, rows(0) throws and the
            ' Catch only logs it, so later fields stay blank.
            Dim rows As DataRow() = table.Select("BatchName = '" + batchName + "'")

            ' Column positions in the Batch row: 1 is the name, 2 the description, 3 the recipe
            ' ID, 4 the interval, 5 the owner, 6 the creation time and 7 the decimal-hours flag.
            TextBoxBatchName.Text = rows(0).Item(1)
            TextBoxDescription.Text = rows(0).Item(2)

            ComboBoxDataLogInterval.DataSource = dataLogInterval
            ' The stored value is divided by 60 to match an array entry, e.g. 45 becomes 0.75. The
            ' handler below listens to SelectionChangeCommitted, so this setup does not write
            ' anything back.
            ComboBoxDataLogInterval.SelectedItem = CSng((rows(0).Item(4)) / 60)

            TextBoxOwner.Text = rows(0).Item(5)
            TextBoxTimeCreated.Text = rows(0).Item(6)
            ' Checking either button here fires that button's handler, which writes the same flag
            ' back to the database and refreshes the views.
            If rows(0).Item(7) Then
                RadioButton2.Checked = True
            Else
                RadioButton1.Checked = True
            End If
            Dim table1 As DataTable = New DataTable
            db.GetDb(table1, "RecipeDatabase", "Recipe")
            ' Column 3 of the batch row is the recipe ID used to find the recipe row.
            Dim rows2 As DataRow() = table1.Select("RecipeID = '" + CStr(rows(0).Item(3)) + "'")

            ' A recipe whose column 2 holds the marker "Recipe Deleted" shows that text; otherwise
            ' column 1 supplies the recipe name.
            If rows2(0).Item(2) = "Recipe Deleted" Then
                TextBoxRecipeName.Text = "Recipe Deleted"
            Else
                TextBoxRecipeName.Text = rows2(0).Item(1)
            End If
            'show ownername if admin-level instance of bc
            If (gbls.BioCommandType = GlobalVariables.GlobalVar.Type.ADMN_LEVEL And gbls.SecurityEnabled) = False Then
                ' The owner is shown only when the instance is admin-level and security is
                ' enabled; in every other case both the label and the text box are hidden.
                TextBoxOwner.Visible = False
                LabelOwner.Visible = False
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.Database, "BatchinfoFrm.BatchinfoFrm_Load -  " + ex.ToString)

        End Try

    End Sub

    '*****************************************************************************************
    '
    ' Initialize Batch Info form.
    '
    '****************************************************************************************
    Public Sub New(ByVal batch As String, ByVal errorLog As NbsEventLogger.NBSEventLogger, ByVal cultur As System.Globalization.CultureInfo, ByRef gbl As GlobalVariables.GlobalVar)

        Try

            ' Set before InitializeComponent so the designer and LocRM load strings for this
            ' culture.
            System.Threading.Thread.CurrentThread.CurrentUICulture = cultur
            InitializeComponent()
            batchName = batch
            errorLogger = errorLog
            ' The same title is rebuilt by ReadOnlyMode, which appends the read-only suffix.
            Me.Text = LocRM.GetString("StrBatch") + LocRM.GetString("StrColon") + " " + batchName + "  " + LocRM.GetString("StrDashes") + " " + LocRM.GetString("StrBatchControl")
            gbls = gbl

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.Database, "BatchinfoFrm.New -  " + ex.ToString)

        End Try

    End Sub

    '*****************************************************************************************
    '
    ' End Batch Button click event
    '
    '****************************************************************************************
    Private Sub ButtonEndBatch_Click(sender As System.Object, e As System.EventArgs) Handles ButtonEndBatch.Click

        Try

            If MsgBox(LocRM.GetString("StrEndBatchMes") & " " & LocRM.GetString("StrDashes") & " " & batchName, MsgBoxStyle.YesNo, LocRM.GetString("StrEndBatch")) = MsgBoxResult.Yes Then
                ' The wait form is shown and forced to paint before the event, because
                ' ParentNotify handlers run synchronously on this thread. It closes after they
                ' return.
                Dim msForm As New message("Please wait Batch is ending", 0, errorLogger)
                msForm.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
                msForm.Show()
                msForm.Update()
                ' Send notification to MainForm that batch ended.
                Dim childevent As New ChildFormEventArgs("End Batch", batchName, 0)
                RaiseEvent ParentNotify("End Batch", childevent)
                msForm.Close()
            End If

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.Database, "BatchinfoFrm.ButtonEndBatch_Click -  " + ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' No Handles clause is attached here; it only raises a "Start Batch" notification with a
    ''' string as sender.
    ''' </summary>
    Private Sub ButtonStartBatch_Click(sender As System.Object, e As System.EventArgs)

        Try

            Dim childevent As New ChildFormEventArgs("Start Batch", batchName, 0)
            RaiseEvent ParentNotify("Start Batch", childevent)

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.Database, "BatchinfoFrm.ButtonStartBatch_Click -  " + ex.ToString)

        End Try

    End Sub
    '*****************************************************************************************
    '
    ' Read Only Mode property
    '
    '****************************************************************************************
    Private _read_only As Boolean
    Public Property ReadOnlyMode() As Boolean
        Get
            Return _read_only
        End Get
        Set(value As Boolean)
            _read_only = value
            ' Only End Batch, Reset EFT, both radio buttons and the interval combo are switched.
            ' Close and the timer stay active, and the title gains the read-only suffix.
            If value = True Then
                ButtonEndBatch.Enabled = False
                ButtonResetEFT.Enabled = False
                RadioButton1.Enabled = False
                RadioButton2.Enabled = False
                ComboBoxDataLogInterval.Enabled = False
                Me.Text = LocRM.GetString("StrBatch") + LocRM.GetString("StrColon") + " " + batchName + "  " + LocRM.GetString("StrDashes") + " " + LocRM.GetString("StrBatchControl") + LocRM.GetString("StrReadOnly")
            Else
                ButtonEndBatch.Enabled = True
                ButtonResetEFT.Enabled = True
                RadioButton2.Enabled = True
                RadioButton1.Enabled = True
                ComboBoxDataLogInterval.Enabled = True
                Me.Text = LocRM.GetString("StrBatch") + LocRM.GetString("StrColon") + " " + batchName + "  " + LocRM.GetString("StrDashes") + " " + LocRM.GetString("StrBatchControl")
            End If

        End Set
    End Property

    '*****************************************************************************************
    '
    ' Timer Tick event
    '
    '****************************************************************************************
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick

        Try

            ' MainForm.DisplayEFT builds the text from startTime and the batch. Comparing with
            ' Nothing in VB also matches an empty string, so empty text hides the label too.
            Dim strEFT As String = MainForm.DisplayEFT(Me, startTime, batchName)

            'Display EFT 
            If strEFT <> Nothing Then
                ToolStripStatusLabelEFT.Text = strEFT
                ToolStripStatusLabelEFT.Visible = True
            Else
                ToolStripStatusLabelEFT.Visible = False
            End If

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.Database, "BatchInfoFrm.Timer1_Tick -  " + ex.ToString)

        End Try

    End Sub

    '*****************************************************************************************
    '
    ' Override the CreateParams to disable the Close button of the form
    '
    '****************************************************************************************
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' Keeps the base parameters but replaces ClassStyle with this fixed value instead of
            ' combining it with the base value.
            cp.ClassStyle = &H208
            Return cp
        End Get
    End Property

    '*****************************************************************************************************
    '
    ' Close Button click Event
    '
    '****************************************************************************************************
    Private Sub ButtonClose_Click(sender As System.Object, e As System.EventArgs) Handles ButtonClose.Click

        ' Closing raises FormClosing, which sends the "BatchinfoFrm Closing" notification.
        Me.Close()

    End Sub

    '*****************************************************************************************************
    '
    ' Radio button change event event - Changes EFT to decimal format and vice versa.
    '
    '****************************************************************************************************
    Private Sub RadioButton2_CheckedChanged(sender As Object, e As System.EventArgs) Handles RadioButton2.CheckedChanged

        Try

            ' Both radio handlers fire when the selection moves, so each acts only when its own
            ' button becomes checked.
            If RadioButton2.Checked Then
                ' Set DB value to true
                Dim table As DataTable = New DataTable
                db.GetDb(table, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.Batch.ToString)
                Dim rows As DataRow() = table.Select("BatchName = '" + batchName + "'")
                ' Column 7 holds the decimal-hours flag that Load reads to choose the radio
                ' button.
                rows(0).Item(7) = True
                db.UpdateDb(table, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.Batch.ToString)
                Dim bat As Batches
                ' Throws if the batch is not in bDict, and the Catch logs it after the database
                ' has already been updated.
                bat = Globals.bDict(batchName)
                bat.DisplayDecimalHours = True
                ' Set the DisplayDecimalHours for all view in use
                For Each kvp As KeyValuePair(Of String, Batches) In Globals.bDict
                    ' Only the selected batch's flag was changed. Every running batch then pushes
                    ' its own DisplayDecimalHours to its loop form and each program, synoptic and
                    ' trend view it has, so other batches keep their own format.
                    bat = kvp.Value
                    If bat.BatchRunning Then
                        If Not bat.LoopFrm Is Nothing Then
                            bat.LoopFrm.DisplayDecimalEFT = bat.DisplayDecimalHours
                        End If
                        If Not (bat.ProgramViewDict Is Nothing) Then
                            For Each frm As KeyValuePair(Of String, ProgramView.frmProgram) In bat.ProgramViewDict
                                frm.Value.DisplayDecimalEFT = bat.DisplayDecimalHours
                            Next
                        End If
                        If Not (bat.synopticViewDict Is Nothing) Then
                            For Each frm As KeyValuePair(Of String, SynopticView.frmSynoptic) In bat.synopticViewDict
                                frm.Value.DisplayDecimalEFT = bat.DisplayDecimalHours
                            Next
                        End If
                        If Not (bat.trendViewDict Is Nothing) Then
                            For Each frm As KeyValuePair(Of String, TrendView.frmTrend) In bat.trendViewDict
                                frm.Value.DisplayDecimalEFT = bat.DisplayDecimalHours
                            Next
                        End If
                    End If
                Next kvp
            End If

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.Database, "BatchInfoFrm.RadioButton2_CheckedChanged -  " + ex.ToString)

        End Try

    End Sub

    Private Sub RadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged

        Try

            ' Mirror of the RadioButton2 handler: it stores False in column 7, clears the batch's
            ' flag and pushes each running batch's own flag to its views.
            If RadioButton1.Checked Then
                ' Set DB value to false
                Dim table As DataTable = New DataTable
                db.GetDb(table, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.Batch.ToString)
                Dim rows As DataRow() = table.Select("BatchName = '" + batchName + "'")
                rows(0).Item(7) = False
                db.UpdateDb(table, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.Batch.ToString)
                Dim bat As Batches
                ' The batch must exist in bDict. A missing key throws after the database write,
                ' and the exception is only logged.
                bat = Globals.bDict(batchName)
                bat.DisplayDecimalHours = False
                ' Set the DisplayDecimalHours for all view in use
                For Each kvp As KeyValuePair(Of String, Batches) In Globals.bDict
                    bat = kvp.Value
                    If bat.BatchRunning Then
                        If Not bat.LoopFrm Is Nothing Then
                            bat.LoopFrm.DisplayDecimalEFT = bat.DisplayDecimalHours
                        End If
                        If Not (bat.ProgramViewDict Is Nothing) Then
                            For Each frm As KeyValuePair(Of String, ProgramView.frmProgram) In bat.ProgramViewDict
                                frm.Value.DisplayDecimalEFT = bat.DisplayDecimalHours
                            Next
                        End If
                        If Not (bat.synopticViewDict Is Nothing) Then
                            For Each frm As KeyValuePair(Of String, SynopticView.frmSynoptic) In bat.synopticViewDict
                                frm.Value.DisplayDecimalEFT = bat.DisplayDecimalHours
                            Next
                        End If
                        If Not (bat.trendViewDict Is Nothing) Then
                            For Each frm As KeyValuePair(Of String, TrendView.frmTrend) In bat.trendViewDict
                                frm.Value.DisplayDecimalEFT = bat.DisplayDecimalHours
                            Next
                        End If
                    End If
                Next kvp

            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.Database, "BatchInfoFrm.RadioButton1_CheckedChanged -  " + ex.ToString)

        End Try

    End Sub

    '************************************************************************************************
    '
    ' Reset EFT Button click event
    '
    '***********************************************************************************************

    Private Sub ButtonResetEFT_Click(sender As System.Object, e As System.EventArgs) Handles ButtonResetEFT.Click

        Try


            If MsgBox(LocRM.GetString("StrResetEFTMes") & " " & LocRM.GetString("StrDashes") & " " & batchName, MsgBoxStyle.YesNo, LocRM.GetString("StrResetEFT")) = MsgBoxResult.Yes Then
                ' Update the  EFT start and end time to be current time .
                ' Since EFT table is only there to indicate that batch is running
                ' we can set start time to be any thing and we are choosing current time. 
                ' So when programs and synoptic, trend view newly started they will reset the EFT to zero.
                Dim table As New DataTable
                ' EFT rows are read from the batch's own database, not from RecipeDatabase.
                db.GetDb(table, batchName, DbSetup.DatabaseSetup.DatabaseTables.EFT.ToString)
                If table.Rows.Count > 0 Then
                    ' With one row, a second record is added with StartTime set to now and Assumed
                    ' set. With two rows, column 1 of the second row is set to now. Three or more
                    ' rows leave the table unchanged.
                    If table.Rows.Count = 1 Then
                        Dim eft As New DbSetup.EFT
                        eft.Assumed = True
                        eft.StartTime = DateTime.Now
                        eft.EndTime = CDate("1/1/1753 12:00:00 AM")
                        db.AddDb(eft, batchName, DbSetup.DatabaseSetup.DatabaseTables.EFT.ToString)
                    ElseIf table.Rows.Count = 2 Then
                        table.Rows(1).Item(1) = DateTime.Now
                        db.UpdateDb(table, batchName, DbSetup.DatabaseSetup.DatabaseTables.EFT.ToString)
                    End If
                Else
                    ' The parent is notified below even in this case and when there are more than
                    ' two rows.
                    MsgBox("EFT is not started yet")
                End If
                Dim childevent As New ChildFormEventArgs("Reset EFT", batchName, 0)
                RaiseEvent ParentNotify(Me, childevent)
            End If

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.Database, "BatchInfoFrm.ButtonResetEFT_Click -  " + ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Bound to SelectionChangeCommitted, so only a user's choice triggers it, not the DataSource
    ''' or SelectedItem assignments in Load.
    ''' </summary>
    Private Sub ComboBoxDataLogInterval_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxDataLogInterval.SelectionChangeCommitted

        Try

            Me.Cursor = Cursors.WaitCursor
            ' Converts minutes to the stored unit, e.g. 0.75 becomes 45 and 60 becomes 3600.
            Dim value As Integer = CUInt(ComboBoxDataLogInterval.SelectedValue * 60)
            ' Change value in batch table
            Dim table As DataTable = New DataTable
            db.GetDb(table, "RecipeDatabase", "Batch")
            Dim rows As DataRow() = table.Select("BatchName = '" + batchName + "'")
            rows(0).Item(4) = value
            db.UpdateDb(table, "RecipeDatabase", "Batch")
            ' Change value in batch db
            Dim table2 As DataTable = New DataTable
            ' The value is written to both the RecipeDatabase Batch row and the Batch row in the
            ' batch's own database. If the second write fails, the first has already been saved.
            db.GetDb(table2, batchName, "Batch")
            Dim rows2 As DataRow() = table2.Select("BatchName = '" + batchName + "'")
            rows2(0).Item(4) = value
            db.UpdateDb(table2, batchName, "Batch")
            ' notify parent form
            Dim childevent As New ChildFormEventArgs("Datalog Interval Changed", batchName, value)
            ' The third argument carries the stored value (minutes × 60), not the minutes shown in
            ' the message.
            RaiseEvent ParentNotify("Datalog Interval Changed", childevent)
            MsgBox("Data Log interval changed to " & ComboBoxDataLogInterval.SelectedValue & " Minutes")
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.Database, "BatchInfoFrm.ComboBoxDataLogInterval_SelectedIndexChanged -  " + ex.ToString)
            ' Any failure in either database write or in the parent's handler ends up here, and
            ' the Finally block always restores the cursor.
            MsgBox("Data Log interval could not be changed")
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

End Class
