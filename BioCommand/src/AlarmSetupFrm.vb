Imports System.ComponentModel
Imports NbsEventLogger
Imports ProgramView
Imports System.Reflection
Imports System.Resources
Imports System.Threading
Imports System.Globalization
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Threading.Thread

Public Class AlarmSetupFrm

    Dim LocRM As New System.Resources.ResourceManager("BioCommand.MainStrings", GetType(AlarmSetupFrm).Assembly)

    Private databaseName As String       'Model or Recipe name
    Private databaseType As String       ' Model or Recipe
    Private recipeID As Decimal         ' Recipe ID
    Private db As DbSetup.DatabaseSetup
    Private alarmsDT As New DataTable
    Private loopsDT As New DataTable
    Private noNoneLoopsDT As New DataTable
    Private culture As CultureInfo
    Private errorLogger As NbsEventLogger.NBSEventLogger
    Private _startTime As Date

    Public Event ParentNotify(ByVal Sender As Object, ByVal e As ChildFormEventArgs)
    Public Event RequestUnlock(ByVal Sender As Object, ByVal e As ChildFormEventArgs)
    Public Event AlarmSetupChanged(ByVal Sender As Object, ByVal e As ChildFormEventArgs)
    ''' <summary>
    ''' Field initializers run before the constructor body, so these strings are looked up under the
    ''' thread's UI culture as it was before the constructor sets CurrentUICulture.
    ''' </summary>
    Private AlarmType() As String = {LocRM.GetString("StrABSOLUTE"), LocRM.GetString("StrSPDEVIATION")}
    Dim newRowNeeded As Boolean = False
    Dim numberOfRows As Integer
    Dim gbls As GlobalVariables.GlobalVar
    Private Const initialValue As Integer = -1
    Private loopsList As String
    Dim selectedRowIndex As Integer
    Dim position As New Point

    Public Property startTime() As DateTime
        Get
            Return _startTime
        End Get

        Set(ByVal value As DateTime)
            _startTime = value
        End Set
    End Property

    Public Sub New(ByVal database As String, ByVal type As String, ByVal errorLog As NbsEventLogger.NBSEventLogger, ByVal cultur As CultureInfo, ByRef gbl As GlobalVariables.GlobalVar)
        Try
            ' Set before InitializeComponent so ApplyResources loads this culture's layout and
            ' text. It stays set on the thread after the form is built.
            Thread.CurrentThread.CurrentUICulture = cultur
            InitializeComponent()
            databaseName = database
            databaseType = type
            errorLogger = errorLog
            gbls = gbl
            culture = cultur
            db = New DbSetup.DatabaseSetup(errorLogger)
            Me.Text = databaseType & LocRM.GetString("StrColon") & " " & databaseName & " " & LocRM.GetString("StrDashes") & " " & LocRM.GetString("StrAlarmsSetup")
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmSetupFrm.New - " & ex.ToString)
        End Try
    End Sub

    Private Function AlarmsCheck()
        Try
            ' The pending edit reaches alarmsDT first, as when a button takes the focus on Windows
            ' (Mono's grid keeps it until the row is left). The empty row kept at the end for a new
            ' alarm, and any other new row that nobody filled in, is dropped.
            dgvAlarms.EndEdit()
            BindingSource1.EndEdit()
            For Each r As DataRow In alarmsDT.Select("LoopID IS NULL AND LoLim IS NULL AND HiLim IS NULL", "", DataViewRowState.Added)
                alarmsDT.Rows.Remove(r)
            Next
            Dim rowNum As Integer
            ' rowNum also counts rows deleted in the grid, so the reported row number can be
            ' higher than the row's position on screen.
            For Each r As DataRow In alarmsDT.Rows
                rowNum = rowNum + 1
                If r.RowState <> DataRowState.Deleted Then
                    ' Column 2 is Alarm.LoopID in both SELECT lists, so the column order in those
                    ' queries must stay fixed. A DBNull gives "", which VB treats as equal to
                    ' Nothing.
                    If r.Item(2).ToString = Nothing Then
                        MsgBox("Please select Loop Name for row " + rowNum.ToString, MsgBoxStyle.OkOnly, "Alarms")
                        Return False
                    End If

                    If r.Item("LoLim").ToString = Nothing Then
                        MsgBox("Please enter Low Limit for row " + rowNum.ToString, MsgBoxStyle.OkOnly, "Alarms")
                        Return False
                    End If

                    If r.Item("HiLim").ToString = Nothing Then
                        MsgBox("Please enter High Limit for row " + rowNum.ToString, MsgBoxStyle.OkOnly, "Alarms")
                        Return False
                    End If
                    ' Runs only when Type holds exactly "ABSOLUTE". Rows of any other type may
                    ' have LoLim above HiLim.
                    If (r.Item("LoLim") > r.Item("HiLim") _
                        And r.Item("Type") = "ABSOLUTE") Then
                        MsgBox("Low Limit is greater than High Limit for row " + rowNum.ToString, MsgBoxStyle.OkOnly, "Alarms")
                        Return False
                    End If
                End If
            Next
            Dim DTNEW As New DataTable
            ' Copy keeps each row's RowState, so rows deleted in the grid are still deleted when
            ' UpdateDb gets this table. alarmsDT itself keeps every column for the grid.
            DTNEW = alarmsDT.Copy
            ' These two columns come from the joined Loops table, not from Alarm, so they are
            ' dropped before the write.
            DTNEW.Columns.Remove("LoopShutdownable")
            DTNEW.Columns.Remove("AliasName") 'Remove hidden column
            Dim sqlinfo As New DbSetup.SqlInformation
            Try
                If databaseType = "Recipe" Then
                    For Each r As System.Data.DataRow In DTNEW.Rows
                        ' A deleted row's fields can't be set, and it needs none to be deleted.
                        If r.RowState <> DataRowState.Deleted Then r("RecipeID") = recipeID
                    Next
                    sqlinfo = db.UpdateDb(recipeID, DTNEW, "RecipeDatabase", "Alarm")
                Else

                    sqlinfo = db.UpdateDb(DTNEW, databaseName, "Alarm")

                    ' Only this non-recipe path checks for the duplicate-alarm error and raises
                    ' AlarmSetupChanged. The recipe path does neither.
                    If sqlinfo.SqlError = DbSetup.SqlInformation.SqlExceptionType.Alarm Then
                        MsgBox("Each Loop can have only one Abolute or Setpoint Deviation Alarm.", MsgBoxStyle.OkOnly, "Alarms")
                        Return False
                    End If
                    Dim myChildEventArgs As New ChildFormEventArgs("Alarm changed", databaseName, 0.0)
                    RaiseEvent AlarmSetupChanged(Me, myChildEventArgs)
                End If
            Catch ex As Exception

                MsgBox("Some of the rows are not updated, please make sure that you selected loopname and type for each row & " & sqlinfo.ExceptionMessage, MsgBoxStyle.OkOnly, "Alarms")
                Return False

            End Try

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmSetupFrm.AlarmSetupFrm_FormClosing - " & ex.ToString)
        End Try
        ' The outer Catch only logs and then falls through to here, so an unexpected error still
        ' lets the form close.
        Return True

    End Function

    Private Sub AlarmSetupFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Every close passes here. A failed check cancels the close, and ParentNotify is
            ' raised only after a save succeeds.
            If AlarmsCheck() = False Then
                e.Cancel = True
                ' The empty row for a new alarm, which AlarmsCheck dropped, is back for the user.
                alarmsDT.Rows.Add(alarmsDT.NewRow())
                Return
            End If

            Dim myChildEventArgs As New ChildFormEventArgs("AlarmSetupFrm Closing", databaseName, 0.0)
            RaiseEvent ParentNotify(Me, myChildEventArgs)

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmSetupFrm.AlarmSetupFrm_FormClosing - " & ex.ToString)
        End Try
    End Sub

    Private _read_only As Boolean

    Public Property ReadOnlyMode() As Boolean
        Get
            Return _read_only
        End Get
        Set(ByVal value As Boolean)
            Try
                _read_only = value

                If value Then
                    Me.dgvAlarms.Enabled = False
                    Me.ToolStripButtonLockUnlock.Enabled = False
                    Me.Text = databaseType & LocRM.GetString("StrColon") & " " & databaseName & " " & LocRM.GetString("StrDashes") & " " & LocRM.GetString("StrAlarmsSetup") & LocRM.GetString("StrReadOnly")
                Else
                    Me.Text = databaseType & LocRM.GetString("StrColon") & " " & databaseName & " " & LocRM.GetString("StrDashes") & " " & LocRM.GetString("StrAlarmsSetup")
                    Me.dgvAlarms.Enabled = True
                    Me.ToolStripButtonLockUnlock.Enabled = True
                    ' Leaving read-only mode locks the form again in the Batch product when
                    ' security is on. Unlike Load, this does not check databaseType.
                    If (gbls.BioCommandType = GlobalVariables.GlobalVar.Type.Batch And gbls.SecurityEnabled = True) Then
                        Me.Locked = True
                    End If
                End If
            Catch ex As Exception
                errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmSetupFrm.ReadOnlyMode - " & ex.ToString)
            End Try

        End Set
    End Property
    Private _locked As Boolean

    Public Property Locked() As Boolean
        Get
            Return _locked
        End Get
        Set(ByVal value As Boolean)
            Try
                _locked = value
                If value Then
                    Me.dgvAlarms.Enabled = False
                    ' ToolStripButtonLockUnLock_Click reads this Text to decide which way to
                    ' toggle, so keep the "Lock"/"UnLock" strings the same in both places. Images
                    ' 3 and 4 are Lock.bmp and Open lock.bmp.
                    Me.ToolStripButtonLockUnlock.Text = "Lock"
                    Me.ToolStripButtonLockUnlock.ToolTipText = "UnLock Alarm Setup"
                    Me.ToolStripButtonLockUnlock.Image = ImageList1.Images.Item(3)
                    Me.Text = databaseType & LocRM.GetString("StrColon") & " " & databaseName & " " & LocRM.GetString("StrDashes") & " " & LocRM.GetString("StrAlarmsSetup") & LocRM.GetString("StrLocked")
                Else
                    Me.ToolStripButtonLockUnlock.Text = "UnLock"
                    Me.ToolStripButtonLockUnlock.ToolTipText = "Lock Alarm Setup"
                    Me.ToolStripButtonLockUnlock.Image = ImageList1.Images.Item(4)
                    Me.Text = databaseType & LocRM.GetString("StrColon") & " " & databaseName & " " & LocRM.GetString("StrDashes") & " " & LocRM.GetString("StrAlarmsSetup") & LocRM.GetString("StrUnLocked")
                    ' This enables the grid without looking at ReadOnlyMode. In read-only mode the
                    ' lock button is disabled, so it cannot trigger this.
                    Me.dgvAlarms.Enabled = True
                End If
            Catch ex As Exception
            End Try
        End Set
    End Property

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim myCp As CreateParams = MyBase.CreateParams
            ' This replaces the base class style instead of adding to it. With no close box, the
            ' window is closed from the form, and FormClosing still runs AlarmsCheck.
            myCp.ClassStyle = 520    ' CS_NOCLOSE Or CS_DBLCLKS
            Return myCp
        End Get
    End Property

    Private _refreshAlarm
    Public Property RefreshAlarmSetup()
        Get
            Return _refreshAlarm
        End Get
        Set(ByVal value)
            Try
                ' Only True reloads the tables, from the recipe database for a recipe as in Load.
                ' noNoneLoopsDT gets the loops without NONE, and loopsDT gets them with a NONE row
                ' whose LoopID is DBNull.
                If value = True Then
                    noNoneLoopsDT.Clear()
                    If databaseType = "Recipe" Then db.GetDb(recipeID, noNoneLoopsDT, "RecipeDatabase", "Loops") Else db.GetDb(False, noNoneLoopsDT, databaseName, "Loops")
                    loopsDT.Clear()
                    If databaseType = "Recipe" Then db.GetDb(recipeID, loopsDT, "RecipeDatabase", "Loops") Else db.GetDb(False, loopsDT, databaseName, "Loops")
                    Dim DR As DataRow = loopsDT.NewRow
                    DR("LoopID") = System.DBNull.Value
                    DR("AliasName") = "NONE"
                    loopsDT.Rows.Add(DR)
                End If
            Catch ex As Exception
                errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmSetupFrm.RefreshAlarmSetup - " & ex.ToString)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Returns the ID of the first recipe whose name equals databaseName, or 0 when none matches or
    ''' the lookup fails.
    ''' </summary>
    Private Function GetRecipeID() As Integer
        Try

            Dim myarray As New ArrayList
            db.GetDb(myarray, "RecipeDatabase", "Recipe")
            For index As Integer = 0 To myarray.Count - 1
                Dim myRecipe As DbSetup.Recipe = DirectCast(myarray.Item(index), DbSetup.Recipe)
                If myRecipe.RecipeName = databaseName Then
                    Return myRecipe.RecipeID
                End If
            Next

        Catch ex As Exception
            Return 0
        End Try

        Return 0
    End Function

    Private Function IsEMailConfigured() As Boolean
        Dim isConfigured As Boolean = False
        If db Is Nothing = False Then
            Dim myArray As ArrayList = Nothing
            Dim email As DbSetup.Email = Nothing
            If databaseType = "Recipe" Then
                ' This looks up the recipe ID by name again instead of using the recipeID field
                ' set in Load.
                Dim recipeID As Integer = GetRecipeID()
                Try
                    myArray = New ArrayList
                    db.GetDb(myArray, recipeID, "RecipeDatabase", "Email")
                Catch ex As Exception
                    ' The error is shown, and the setup then counts as not configured.
                    MsgBox(ex.ToString)
                End Try
            Else
                Try
                    myArray = New ArrayList
                    db.GetDb(myArray, databaseName, "Email")
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try

            End If
            If myArray IsNot Nothing AndAlso _
                myArray.Count > 0 Then
                email = DirectCast(myArray.Item(0), DbSetup.Email)
                ' All five fields must be non-empty. A Nothing field equals "" in VB, so it counts
                ' as empty.
                If email.EmailFrom <> "" And _
                      email.EmailTo <> "" And _
                      email.SMTPServer <> "" And _
                      email.UserName <> "" And _
                      email.Password <> "" Then
                    isConfigured = True
                End If
            End If
        End If

        Return isConfigured
    End Function
    Private Sub AlarmSetupFrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim rowIndex As Integer
            Dim tmpDataTable As New DataTable
            If databaseType = "Recipe" Then
                ' The elapsed-time status label is updated only for non-recipe setups.
                Me.Timer1.Enabled = False
                tmpDataTable.Clear()
                db.GetDb(tmpDataTable, "RecipeDatabase", "Recipe")
                ' Quotes are doubled for the filter expression, so A'B becomes A''B. If no recipe
                ' matches, dRows(0) throws; the rest of Load is skipped and the error is only
                ' logged.
                Dim dRows As DataRow() = tmpDataTable.Select("RecipeName = '" & Replace(databaseName, "'", "''") & "'")
                recipeID = CDec(dRows(0).Item(0))
                loopsDT.Clear()
                db.GetDb(recipeID, loopsDT, "RecipeDatabase", "Loops")
                ' The inner join hides alarms whose LoopID has no row in Loops.
                Dim cmdText As String = "select [AliasName],[AlarmID],Alarm.LoopID,[Type],[LoLoLim],[LoLim],[HiLim],[HiHiLim],[LoShutdownlist],[HiShutdownlist],[Priority],[Enable],[Audible],Alarm.UserName,[LoopShutdownable],Alarm.RecipeID from Alarm,Loops where Alarm.RecipeID = '" & recipeID & "' " & _
                    "and Alarm.LoopID = Loops.LoopID"
                db.GetDb(cmdText, alarmsDT, "RecipeDatabase")
                ButtonApply.Visible = False
            Else
                loopsDT.Clear()
                db.GetDb(False, loopsDT, databaseName, "Loops")
                Dim cmdtext As String = "select [AliasName],[AlarmID],Alarm.LoopID,[Type],[LoLoLim],[LoLim],[HiLim],[HiHiLim],[LoShutdownlist],[HiShutdownlist],[Priority],[Enable],[Audible],Alarm.UserName,[LoopShutdownable] from Alarm,Loops where Loops.LoopID = Alarm.LoopID "
                db.GetDb(cmdtext, alarmsDT, databaseName)
            End If
            ' The Send eMail text ("True"/"False") is held as a Boolean in the grid: Mono's check box
            ' cell shows and unticks only Boolean values. It is written back as the same text.
            Dim typedDT As DataTable = alarmsDT.Clone()
            typedDT.Columns("Priority").DataType = GetType(Boolean)
            For Each r As DataRow In alarmsDT.Rows
                typedDT.ImportRow(r)
            Next
            alarmsDT = typedDT
            ' What DefaultValuesNeeded gives a new row on Windows (Mono never raises it): the first
            ' type, and boxes that are unticked, not empty.
            alarmsDT.Columns("Type").DefaultValue = AlarmType(0)
            For Each sBox As String In {"Priority", "Enable", "Audible"}
                alarmsDT.Columns(sBox).DefaultValue = False
            Next
            ' Mono's grid loses rows entered on its new-row line after the first, so the form keeps
            ' an empty row at the end for a new alarm instead (see CellValueChanged).
            alarmsDT.Rows.Add(alarmsDT.NewRow())
            dgvAlarms.AllowUserToAddRows = False

            BindingSource1.DataSource = alarmsDT
            dgvAlarms.DataSource = BindingSource1
            With dgvAlarms

                .VirtualMode = True
                .RowHeadersWidth = 20
                For rowIndex = 0 To .Columns.Count - 1
                    .Columns(rowIndex).Width = 80
                    .Columns(rowIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    ' With sorting off, the grid shows rows in alarmsDT order, which is the order
                    ' AlarmsCheck counts in.
                    .Columns(rowIndex).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
                .Columns("AliasName").Visible = False
                ' The raw Type column is hidden, and the NewType combo edits the same field. Both
                ' carry the StrType header, which CellClick uses to open the drop-down.
                .Columns("Type").Visible = False
                .Columns("Type").HeaderText = LocRM.GetString("StrType")
                .Columns("LoLim").ReadOnly = False
                .Columns("LoLim").HeaderText = LocRM.GetString("StrLowLimit")
                .Columns("HiLim").ReadOnly = False
                .Columns("HiLim").HeaderText = LocRM.GetString("StrHighLimit")
                .Columns("HiHiLim").ReadOnly = False
                ' The HiHiLim field is shown to operators as the delay in minutes.
                .Columns("HiHiLim").HeaderText = "Delay Minutes"
                .Columns("Enable").ReadOnly = False
                .Columns("Enable").HeaderText = LocRM.GetString("StrEnable")
                .Columns("Audible").ReadOnly = False
                .Columns("Audible").HeaderText = LocRM.GetString("StrAudible")
                .Columns("Audible").Visible = True
                .Columns("LoopID").Visible = False
                .Columns("AlarmID").Visible = False
                .Columns("UserName").Visible = False
                .Columns("LoLoLim").Visible = False
                .Columns("LoShutdownlist").Visible = False
                .Columns("HiShutdownlist").Visible = False
                .Columns("Priority").Visible = False
                .Columns("LoopShutdownable").Visible = False
                If databaseType = "Recipe" Then
                    .Columns("RecipeID").Visible = False
                End If
                ' Copied before the NONE row is added below, so the Loopname drop-down never
                ' offers NONE. loopsDT alone gets the NONE row.
                noNoneLoopsDT = loopsDT.Copy
                Dim LoopnameColumn As New DataGridViewComboBoxColumn
                With LoopnameColumn
                    .CellTemplate = New LoopNameCell
                    .DataSource = noNoneLoopsDT
                    .ValueMember = "LoopID"
                    .DisplayMember = "AliasName"
                    .DataPropertyName = "LoopID"
                    .HeaderText = LocRM.GetString("StrLoopName")
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .AutoComplete = True
                    .Name = "Loopname"
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                End With
                .Columns.Insert(0, LoopnameColumn)

                Dim DR As DataRow = loopsDT.NewRow
                DR("LoopID") = System.DBNull.Value
                DR("AliasName") = "NONE"
                loopsDT.Rows.Add(DR)

                Dim LoopShutdownColumn As New DataGridViewImageColumn(False)
                With LoopShutdownColumn
                    .DataPropertyName = "LoopShutdownable"
                    .HeaderText = LocRM.GetString("StrLoopShutDown")
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Width = 110
                    .Name = "LoopShutDown"
                    .Image = ImageList1.Images(0)
                    .CellTemplate = New DatagridviewImageCellBlank(False)
                    With .DefaultCellStyle
                        .NullValue = Nothing
                    End With
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                End With
                .Columns.Insert(10, LoopShutdownColumn)

                Dim AlarmTypeColumn As New DataGridViewComboBoxColumn
                With AlarmTypeColumn
                    .DataSource = AlarmType
                    .DataPropertyName = "Type"
                    .HeaderText = LocRM.GetString("StrType")
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Width = 110
                    .AutoComplete = True
                    .Name = "NewType"
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.None

                End With
                ' Inserted after LoopShutDown, so LoopShutDown moves from index 10 to 11. Any
                ' later insert shifts the columns to its right in the same way.
                .Columns.Insert(1, AlarmTypeColumn)

                Dim EMailColumn As New DataGridViewCheckBoxColumn
                With EMailColumn
                    .HeaderText = "Send eMail"
                    .Width = 70
                    .Name = "EMail"
                    ' The Send eMail check box is stored in the Priority field. Set before the
                    ' column is added: Mono's grid binds a column only as it is added.
                    .DataPropertyName = "Priority"
                End With
                .Columns.Add(EMailColumn)

                ' Update the email checkbox column style after adding it to the datagridview.
                Dim cellStyle As New DataGridViewCellStyle
                cellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' The check box can be edited only when a complete e-mail setup exists.
                ' ButtonEMail_Click repeats this block, so keep the two the same.
                If IsEMailConfigured() Then
                    ' Enable editting the checkbox.
                    Me.dgvAlarms.Columns.Item("EMail").ReadOnly = False
                    cellStyle.BackColor = Color.White
                    cellStyle.SelectionBackColor = Color.Blue

                Else
                    ' Disable editting the checkbox.
                    Me.dgvAlarms.Columns.Item("EMail").ReadOnly = True
                    cellStyle.BackColor = Color.LightGray
                    cellStyle.SelectionBackColor = Color.LightGray
                End If
                Me.dgvAlarms.Columns.Item("EMail").DefaultCellStyle = cellStyle
            End With

            ' Save the current number of rows.
            Me.numberOfRows = Me.alarmsDT.Rows.Count
            ' The lock button is shown and locked only for the Batch product, a Batch setup and
            ' security enabled together.
            If gbls.BioCommandType = GlobalVariables.GlobalVar.Type.Batch And databaseType = "Batch" And gbls.SecurityEnabled = True Then
                Me.ToolStripButtonLockUnlock.Visible = True
                Me.Locked = True
            End If

            Me.Invalidate(True)

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmSetupFrm.AlarmSetupFrm_Load - " & ex.ToString)
        End Try
    End Sub

    Private Sub dgvAlarms_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAlarms.CellClick
        Try
            If e.ColumnIndex > -1 And e.RowIndex > -1 Then
                If dgvAlarms.Columns.Item(e.ColumnIndex).HeaderText = LocRM.GetString("StrType") _
                    Or dgvAlarms.Columns.Item(e.ColumnIndex).HeaderText = LocRM.GetString("StrLoopName") Then
                    dgvAlarms.SelectionMode = DataGridViewSelectionMode.CellSelect
                    dgvAlarms.BeginEdit(True)
                    Dim cbo As DataGridViewComboBoxEditingControl = DirectCast(dgvAlarms.EditingControl, DataGridViewComboBoxEditingControl)
                    cbo.DroppedDown = True
                End If
                If dgvAlarms.Columns.Item(e.ColumnIndex).HeaderText = LocRM.GetString("StrLoopShutDown") And e.RowIndex >= 0 Then

                    ' DataGridView looks up column names without regard to case, so "LoopName"
                    ' finds the column named "Loopname".
                    If dgvAlarms.Rows(e.RowIndex).Cells("LoopName").Value.ToString = Nothing Then
                        MsgBox("Please select Loop Name in this row", MsgBoxStyle.OkOnly, "Alarms")
                        Return
                    End If
                    Dim selectedRow As DataRow() = loopsDT.Select("LoopID = " & dgvAlarms.Rows(e.RowIndex).Cells("LoopName").Value)
                    ' Whether a loop can be shut down comes from the loop's own row in loopsDT,
                    ' not from the alarm row.
                    If selectedRow(0).Item("LoopShutdownable") = True Then
                        loopsList = dgvAlarms.Rows(e.RowIndex).Cells("LoShutdownlist").Value.ToString
                        Dim childForm As LoopShutDown
                        childForm = New LoopShutDown(recipeID, databaseName, databaseType, errorLogger, culture, selectedRow(0), loopsList)
                        AddHandler childForm.ParentNotify, New LoopShutDown.ParentNotifyEventHandler(AddressOf Parentnotify_LoopShutdown)
                        childForm.StartPosition = FormStartPosition.CenterParent
                        childForm.ShowDialog()
                        ' loopsList changes only if the dialog raises ParentNotify while it is
                        ' open. Otherwise the previous list is written back unchanged.
                        dgvAlarms.Rows(e.RowIndex).Cells("LoShutdownlist").Value = loopsList
                    Else
                        MsgBox("Equipment does not allow this feature", MsgBoxStyle.OkOnly, "Alarms")
                    End If
                End If
            Else
                ' A click on a column header or row header lands here. A column-header click
                ' stores -1.
                selectedRowIndex = e.RowIndex
            End If

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmSetupFrm.dgvAlarms_CellClick - " & ex.ToString)
        End Try
    End Sub

    Private Sub Parentnotify_LoopShutdown(ByVal sender As Object, ByVal e As ChildFormEventArgs)
        Try
            loopsList = e.Text
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmSetupFrm.Parentnotify_LoopShutdown -  " & ex.ToString)

        End Try
    End Sub
    Dim store As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)()
    Private Sub dgvAlarms_CellValueNeeded(ByVal sender As Object, _
        ByVal e As DataGridViewCellValueEventArgs) Handles dgvAlarms.CellValueNeeded

        ' Row numberOfRows is the new-row placeholder. It shows initialValue (-1) while a cell is
        ' being edited and blank otherwise. Other rows show their own index unless store holds a
        ' value. Bound cells are the data's own, and are left alone as on Windows (Mono asks for
        ' them too in a row that has no data row yet).
        If dgvAlarms.Columns(e.ColumnIndex).IsDataBound Then
            Return
        ElseIf store.ContainsKey(e.RowIndex) Then
            e.Value = store(e.RowIndex)
        ElseIf Me.newRowNeeded AndAlso e.RowIndex = Me.numberOfRows Then
            If Me.dgvAlarms.IsCurrentCellInEditMode Then
                e.Value = initialValue
            Else
                e.Value = String.Empty
            End If
        Else
            e.Value = e.RowIndex
        End If
    End Sub
    Private Sub dgvAlarms_DataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles dgvAlarms.DataBindingComplete
        Try
            dgvAlarms.ClearSelection()
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmSetupFrm.dgvAlarms_DataBindingComplete - " & ex.ToString)
        End Try
    End Sub

    Private Sub dgvAlarms_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvAlarms.DataError

    End Sub

    Private Sub dgvAlarms_RowValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvAlarms.RowValidating

    End Sub

    Private Sub dgvAlarms_NewRowNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvAlarms.NewRowNeeded
        Me.newRowNeeded = True
    End Sub

    Private Sub dgvAlarms_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvAlarms.RowsAdded

        ' This pairs with NewRowNeeded, so numberOfRows grows by one for each new row the user
        ' starts.
        If Me.newRowNeeded Then
            Me.newRowNeeded = False
            Me.numberOfRows += 1
        End If

    End Sub
    Private Sub ButtonSaveandclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveandclose.Click
        Try
            Me.Close()

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmLogFrm.ButtonSaveandclose_Click -  " & ex.ToString)

        End Try
    End Sub
    Private Sub ToolStripButtonLockUnLock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonLockUnlock.Click
        Try
            If Me.ToolStripButtonLockUnlock.Text = "Lock" Then
                Dim myChildEventArgs As New ChildFormEventArgs("Unlock", databaseName, 0.0)
                ' Handlers run synchronously before gbls.UserGroup is read below. Only the
                ' administrator and supervisor groups, compared by their localized names, can
                ' unlock. Locking always succeeds.
                RaiseEvent RequestUnlock(Me, myChildEventArgs)
                If gbls.UserGroup = LocRM.GetString("StrBioCommandAdministrator") Or gbls.UserGroup = LocRM.GetString("StrBioCommandSupervisor") Then
                    Me.Locked = False
                End If
            Else
                Dim myChildEventArgs As New ChildFormEventArgs("Lock", databaseName, 0.0)
                RaiseEvent RequestUnlock(Me, myChildEventArgs)
                Me.Locked = True
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmSetupFrm.ToolStripButtonLockUnLock_Click - " & ex.ToString)
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try

            ' Runs once a second (Interval 1000). An empty result hides the label.
            Dim EFTString As String = CType(My.Forms.MainForm.DisplayEFT(Me, startTime, databaseName), String)
            If EFTString <> Nothing Then
                ToolStripStatusLabelEFT.Text = EFTString
                ToolStripStatusLabelEFT.Visible = True
            Else
                ToolStripStatusLabelEFT.Visible = False
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmLogFrm.Timer1_Tick -  " & ex.ToString)

        End Try
    End Sub

    Private Sub dgvAlarms_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvAlarms.DefaultValuesNeeded
        Try
            ' The hidden Type cell is set, so new rows start with the first localized alarm type.
            e.Row.Cells("Type").Value = AlarmType(0)
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmLogFrm.Timer1_Tick -  " & ex.ToString)

        End Try
    End Sub

    Private Sub dgvAlarms_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvAlarms.CellFormatting
        Try
            If TypeOf dgvAlarms.Columns.Item(e.ColumnIndex) Is DataGridViewImageColumn Then
                If IsDBNull(e.Value) Then
                    ' A new row before its loop is chosen shows no image (Mono's image cell cannot
                    ' show DBNull and would end the program while painting; it paints Nothing as
                    ' its missing-image cross).
                    e.Value = Nothing
                    e.FormattingApplied = True
                ElseIf Not Object.ReferenceEquals(e.Value, Nothing) Then
                    Dim valueToFormat As String = e.Value.ToString
                    ' "True"/"False" strings map to Yes.bmp (1) and Erase.bmp (0).
                    If valueToFormat = True Then
                        e.Value = ImageList1.Images.Item(1)
                        e.FormattingApplied = True
                    ElseIf valueToFormat = False Then
                        e.Value = ImageList1.Images.Item(0)
                        e.FormattingApplied = True
                    End If
                End If
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmLogFrm.dgvAlarms_CellFormatting -  " & ex.ToString)

        End Try
    End Sub
    Private Sub dgvAlarms_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAlarms.CellValueChanged
        Try
            ' A value in the empty last row makes it a new alarm, and a new empty row follows it.
            If e.RowIndex = dgvAlarms.RowCount - 1 Then
                alarmsDT.Rows.Add(alarmsDT.NewRow())
            End If
            If e.ColumnIndex > -1 Then
                If dgvAlarms.Columns.Item(e.ColumnIndex).HeaderText = LocRM.GetString("StrLoopName") Then

                    dgvAlarms.RefreshEdit()
                    If dgvAlarms.Rows(e.RowIndex).Cells("LoopID").Value.ToString <> Nothing Then

                        ' Loopname and the hidden LoopID column are both bound to LoopID. The
                        ' shutdown flag is copied so the image column matches the chosen loop.
                        Dim selectedRow As DataRow() = loopsDT.Select("LoopID = " & dgvAlarms.Rows(e.RowIndex).Cells("Loopname").Value)
                        dgvAlarms.Rows(e.RowIndex).Cells("LoopShutdownable").Value = selectedRow(0).Item("LoopShutdownable")
                        dgvAlarms.Refresh()
                    End If
                End If
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmLogFrm.dgvAlarms_CellEndEdit -  " & ex.ToString)

        End Try
    End Sub

    Private Sub dgvAlarms_RowHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvAlarms.RowHeaderMouseClick
        Try
            dgvAlarms.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            dgvAlarms.Rows(e.RowIndex).Selected = True
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmLogFrm.dgvAlarms_RowHeaderMouseClick -  " & ex.ToString)
        End Try
    End Sub

    Private Sub DeleteToolStripMenuItemDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItemDelete.Click
        Try
            ' The last grid row is the empty row for a new alarm, so it is never removed. The row
            ' is removed through the binding, as Windows' grid does (Mono's grid only drops its
            ' line): its DataRow is marked Deleted, which AlarmsCheck skips.
            If selectedRowIndex < dgvAlarms.RowCount - 1 Then
                BindingSource1.RemoveAt(selectedRowIndex)
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmLogFrm.DeleteToolStripMenuItemDelete_Click -  " & ex.ToString)
        End Try

    End Sub

    Private Sub dgvAlarms_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvAlarms.CellMouseUp
        Try
            ' The delete menu opens only for a right-click on a row header. position is in grid
            ' coordinates, as Show(dgvAlarms, ...) expects.
            If e.ColumnIndex < 0 And e.RowIndex > -1 Then
                If e.Button = MouseButtons.Right Then
                    ContextMenuStripDelete.Show(dgvAlarms, position)
                    selectedRowIndex = e.RowIndex

                End If
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmLogFrm.dgvAlarms_CellMouseUp -  " & ex.ToString)

        End Try
    End Sub

    Private Sub dgvAlarms_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvAlarms.MouseUp
        ' Mono's grid raises CellMouseUp for cells only: a click on a row header is passed on here.
        Dim hit As DataGridView.HitTestInfo = dgvAlarms.HitTest(e.X, e.Y)
        If hit.Type = DataGridViewHitTestType.RowHeader Then
            dgvAlarms_CellMouseUp(sender, New DataGridViewCellMouseEventArgs(-1, hit.RowIndex, e.X, e.Y, e))
        End If
    End Sub

    Private Sub dgvAlarms_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvAlarms.MouseMove
        Try
            position = e.Location
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmLogFrm.dgvAlarms_MouseUp -  " & ex.ToString)

        End Try
    End Sub

    Private Sub ButtonApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApply.Click
        AlarmsCheck()
        ' Clear keeps the columns, so the bound grid columns remain. The table is then refilled
        ' from the database whatever AlarmsCheck returned. The grid sees only the refilled table
        ' (Mono's grid, told of each step, keeps none of the new rows).
        BindingSource1.RaiseListChangedEvents = False
        alarmsDT.Clear()
        If databaseType = "Recipe" Then
            loopsDT.Clear()
            db.GetDb(recipeID, loopsDT, "RecipeDatabase", "Loops")
            Dim cmdtext3 As String = "select [AliasName],[AlarmID],Alarm.LoopID,[Type],[LoLoLim],[LoLim],[HiLim],[HiHiLim],[LoShutdownlist],[HiShutdownlist],[Priority],[Enable],[Audible],Alarm.UserName,[LoopShutdownable],Alarm.RecipeID from Alarm,Loops where Alarm.RecipeID = '" & recipeID & "' " & _
                       "and Alarm.LoopID = Loops.LoopID"
            db.GetDb(cmdtext3, alarmsDT, "RecipeDatabase")
        Else
            loopsDT.Clear()
            db.GetDb(False, loopsDT, databaseName, "Loops")
            Dim cmdtext2 As String = "select [AliasName],[AlarmID],Alarm.LoopID,[Type],[LoLoLim],[LoLim],[HiLim],[HiHiLim],[LoShutdownlist],[HiShutdownlist],[Priority],[Enable],[Audible],Alarm.UserName,[LoopShutdownable] from Alarm,Loops where Loops.LoopID = Alarm.LoopID "
            db.GetDb(cmdtext2, Me.alarmsDT, databaseName)
        End If
        alarmsDT.Rows.Add(alarmsDT.NewRow())
        BindingSource1.RaiseListChangedEvents = True
        BindingSource1.ResetBindings(False)

    End Sub
    Private Sub AlarmSetupFrm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            Panel1.Left = 0
            Panel1.Width = Me.ClientRectangle.Width
            ' Buttons are placed right to left with 10 px gaps. With Width 800, Save sits at 670
            ' and Apply at 660 minus its width. Layout repeats this code.
            ButtonSaveandclose.Left = Me.Width - 130
            ButtonApply.Left = ButtonSaveandclose.Left - ButtonApply.Width - 10
            ButtonPrint.Left = ButtonApply.Left - ButtonPrint.Width - 10
            ButtonCopy.Left = ButtonPrint.Left - ButtonCopy.Width - 10
            ButtonEMail.Left = ButtonCopy.Left - ButtonEMail.Width - 10
            Me.Refresh()
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmLogFrm.dgvAlarms_MouseUp -  " & ex.ToString)
        End Try
    End Sub
    Dim memImage As Bitmap
    WithEvents PD As PrintDocument
    Dim PPD As PrintDialog

    Private Sub ButtonCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopy.Click


        Dim MyPoint As New Point(0, 0)
        MyPoint = Me.PointToScreen(MyPoint)
        Dim myGraphics As Graphics = Me.CreateGraphics()
        Dim s As Size = New Size(Me.ClientSize.Width, Me.ClientSize.Height)
        If memImage IsNot Nothing Then memImage.Dispose()
        memImage = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, myGraphics)
        myGraphics.Dispose()
        Dim memoryGraphics As Graphics = Graphics.FromImage(memImage)
        ' This copies screen pixels, so anything covering the client area is captured too.
        memoryGraphics.CopyFromScreen(MyPoint.X, MyPoint.Y, 0, 0, s)
        memoryGraphics.Dispose()
        My.Computer.Clipboard.SetImage(memImage)

    End Sub

    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        Dim MyPoint As New Point(0, 0)
        MyPoint = Me.PointToScreen(MyPoint)
        Dim myGraphics As Graphics = Me.CreateGraphics()
        Dim theSize As New Size(Me.ClientSize.Width, Me.ClientSize.Height)
        ' The capture is taken before the print dialog opens, so the dialog does not appear in the
        ' image.
        memImage = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, myGraphics)
        myGraphics.Dispose()
        Dim memoryGraphics As Graphics = Graphics.FromImage(memImage)
        memoryGraphics.CopyFromScreen(MyPoint.X, MyPoint.Y, 0, 0, theSize)
        memoryGraphics.Dispose()

        PD = New Printing.PrintDocument
        PPD = New PrintDialog
        PPD.Document = PD
        PPD.UseEXDialog = True
        If (PPD.ShowDialog() = DialogResult.OK) Then
            PD.Print()
        End If
        PD.Dispose()
        memImage.Dispose()

    End Sub

    Private Sub PD_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD.PrintPage
        Dim blackBrush As Brush = New SolidBrush(Color.Black)
        Dim Font1 As New Font("Arial", 8, FontStyle.Bold)
        ' Positions are in page units, by default hundredths of an inch. HasMorePages is never
        ' set, so one page prints and an image larger than the page is clipped.
        e.Graphics.DrawString(Me.Text, Font1, blackBrush, 75, 75)
        e.Graphics.DrawImage(memImage, 75, 100)
        Font1.Dispose()
        blackBrush.Dispose()
    End Sub

    Private Sub dgvAlarms_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvAlarms.CellValidating
        Try

            If e.ColumnIndex > -1 And e.RowIndex > -1 Then
                If dgvAlarms.Columns.Item(e.ColumnIndex).HeaderText = LocRM.GetString("StrLowLimit") _
                    Or dgvAlarms.Columns.Item(e.ColumnIndex).HeaderText = LocRM.GetString("StrHighLimit") Then
                    ' Any comma cancels the edit, so both "1,5" and "1,000" are rejected.
                    If InStr(e.FormattedValue, ",") <> 0 Then
                        MsgBox("Please enter a number with no Commas.", MsgBoxStyle.OkOnly, "Alarms")
                        e.Cancel = True
                    End If
                End If
            End If


        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmSetupFrm.dgvAlarms_CellValidating -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ButtonEMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEMail.Click
        Dim formEMail As New frmEMailSetup(databaseName, databaseType, errorLogger)
        formEMail.ShowDialog()
        Dim cellStyle As New DataGridViewCellStyle
        cellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        If IsEMailConfigured() Then
            ' Enable editting the checkbox.
            Me.dgvAlarms.Columns.Item("EMail").ReadOnly = False

            cellStyle.BackColor = Color.White
            cellStyle.SelectionBackColor = Color.Blue
        Else
            ' Disable editting the checkbox.
            Me.dgvAlarms.Columns.Item("EMail").ReadOnly = True

            cellStyle.BackColor = Color.LightGray
            cellStyle.SelectionBackColor = Color.LightGray
        End If
        Me.dgvAlarms.Columns.Item("EMail").DefaultCellStyle = cellStyle
    End Sub

    Private Sub AlarmSetupFrm_Layout(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles MyBase.Layout
        Try
            Panel1.Left = 0
            Panel1.Width = Me.ClientRectangle.Width
            ButtonSaveandclose.Left = Me.Width - 130
            ButtonApply.Left = ButtonSaveandclose.Left - ButtonApply.Width - 10
            ButtonPrint.Left = ButtonApply.Left - ButtonPrint.Width - 10
            ButtonCopy.Left = ButtonPrint.Left - ButtonCopy.Width - 10
            ButtonEMail.Left = ButtonCopy.Left - ButtonEMail.Width - 10
            Me.Refresh()
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "AlarmLogFrm.AlarmSetupFrm_Layout -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The Loop Name cell shows the loop's name and stores the LoopID of the name picked, as Windows'
    ''' combo cell does; Mono's would show the LoopID and parse the name itself into the LoopID.
    ''' </summary>
    Private Class LoopNameCell
        Inherits DataGridViewComboBoxCell
        Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As TypeConverter, ByVal formattedValueTypeConverter As TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
            For Each r As DataRow In CType(DataSource, DataTable).Rows
                If r(ValueMember).Equals(value) Then Return r(DisplayMember)
            Next
            Return MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
        End Function
        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As TypeConverter, ByVal valueTypeConverter As TypeConverter) As Object
            For Each r As DataRow In CType(DataSource, DataTable).Rows
                If r(DisplayMember).ToString = formattedValue Then Return r(ValueMember)
            Next
            Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
        End Function
    End Class
End Class
