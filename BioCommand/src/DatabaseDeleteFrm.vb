' Lists the server's databases so the user can tick some, pick a backup folder, and back up and
' then delete each ticked one. Load fills the shared table dbinfoDT, hides the system databases,
' adds a Boolean Select column and binds the table to the grid. Select All and grid edits set that
' column, and the backup-and-delete handler reads it. The DatabaseSetup object is created only in
' Load, so the buttons rely on Load having run. Each handler catches exceptions and only logs them
' to file.
Imports DbSetup
Imports BCDataLogger
Imports System.Resources
Imports System.Globalization
Imports System.Data.DataTable


Public Class DatabaseDeleteFrm

    Dim LocRM As New ResourceManager("BioCommand.MainStrings", GetType(AlarmSetupFrm).Assembly)
    Dim db As DatabaseSetup
    Dim errorLogger As NbsEventLogger.NBSEventLogger
    Dim databaseName As String
    Private culture As System.Globalization.CultureInfo
    Private gbls As GlobalVariables.GlobalVar
    ''' <summary>
    ''' Shared by Load, which fills it, Select All, which ticks it, and the backup handler, which
    ''' filters it.
    ''' </summary>
    Dim dbinfoDT As DataTable = New DataTable

    Sub New(ByVal errorLog As NbsEventLogger.NBSEventLogger, ByVal cultur As CultureInfo, ByRef gbl As GlobalVariables.GlobalVar)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        errorLogger = errorLog
        culture = cultur
        gbls = gbl

    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Try
            Me.Close()

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "DatabaseDelete.ButtonCancel_Click -  " & ex.ToString())
        End Try
    End Sub

    Private Sub ButtonbackupandDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonbackupandDelete.Click
        Try
            ' In VB, comparing a string to Nothing is also true for an empty string, so a blank
            ' box shows the prompt.
            If TextBox1.Text = Nothing Then
                MsgBox("Please select the location for backup", , "Database Backup")
            Else
                ' Commits a checkbox edit still pending in the grid and its binding. Without this,
                ' the box ticked last may not yet be in the table when it is filtered.
                dgvDatabasename.EndEdit()
                BindingContext(dbinfoDT).EndCurrentEdit()
                ' Rows whose Select is still DBNull (never ticked) do not match. Deleted rows are
                ' not returned by this filter.
                Dim FilteredRows() As DataRow = dbinfoDT.Select("Select = True")
                For Each ROW As DataRow In FilteredRows
                    ' The backup runs first, and a database is deleted only when its backup
                    ' succeeded. An exception stops the loop, leaves later ticked databases
                    ' untouched and the form open, and is only logged.
                    Dim backup As SqlInformation = db.DatabaseBackup(ROW.Item("DATABASE_NAME"), TextBox1.Text & "\")
                    If backup.SqlError = SqlInformation.SqlExceptionType.NoError Then
                        db.DatabaseDelete(ROW.Item("DATABASE_NAME"))
                    Else
                        MsgBox("Database backup was not successful - Database Name: " & ROW.Item("DATABASE_NAME").ToString & ". Error - " & backup.ExceptionMessage, , "Database Backup")
                    End If
                Next
                Me.Close()
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "DatabaseDelete.ButtonbackupandDelete_Click -  " & ex.ToString())
        End Try
    End Sub

    Private Sub Buttonbrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonbrowse.Click
        Try
            If (FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                ' The chosen path becomes the backup target read by the backup-and-delete handler.
                TextBox1.Text = FolderBrowserDialog1.SelectedPath
            End If

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "DatabaseDelete.Buttonbrowse_Click -  " & ex.ToString())
        End Try
    End Sub

    Private Sub ButtonSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectAll.Click
        Try

            For Each row As DataRow In dbinfoDT.Rows
                ' Reading a field of a row marked Deleted throws, so the hidden system databases
                ' are skipped.
                If Not row.RowState = DataRowState.Deleted Then
                    row("Select") = True
                End If
            Next

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "DatabaseDelete.ButtonSelectAll_Click -  " & ex.ToString())
        End Try
    End Sub

    Private Sub DatabaseDelete_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Kept in the field db, because the backup handler reuses it.
            db = New DatabaseSetup(errorLogger)

            db.GetDatabaseInfo(dbinfoDT)

            For Each row As DataRow In dbinfoDT.Rows
                ' Delete marks the row, and the grid's default view then hides it. Ticking and
                ' Select filtering also leave these databases out.
                If row("DATABASE_NAME") = "master" Or row("DATABASE_NAME") = "model" Or row("DATABASE_NAME") = "msdb" Or row("DATABASE_NAME") = "tempdb" Then
                    row.Delete()
                End If
            Next

            ' Added after the fill, so every row starts with DBNull here rather than False.
            dbinfoDT.Columns.Add("Select", GetType(System.Boolean))

            dgvDatabasename.DataSource = dbinfoDT

            With dgvDatabasename

                .RowHeadersVisible = False

                ' Starts at 1, so column 0 keeps the grid defaults. The loop makes every other
                ' column read-only, including Select, which is why it is made editable again
                ' below.
                For i As Integer = 1 To .Columns.Count - 1
                    .Columns(i).Width = 62
                    .Columns(i).ReadOnly = True
                    .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Next


                .Columns("DATABASE_NAME").HeaderText = "Name"
                .Columns("DATABASE_SIZE").HeaderText = "Size"
                .Columns("REMARKS").Visible = False
                ' Select was added last, so only its display position moves to the front.
                .Columns("Select").DisplayIndex = 0
                .Columns("Select").ReadOnly = False

            End With

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "DatabaseDelete.DatabaseDelete_Load -  " & ex.ToString())
        End Try
    End Sub

End Class
