' Lets the user back up every database on the server except the system ones into a chosen folder.
' Load asks DatabaseSetup for the database list, fills dbinfoDT with it and removes the system
' databases. The browse button puts a folder into TextBox1. The backup button then walks dbinfoDT
' and calls DatabaseBackup once for each row. The constructor must store the logger before Load
' runs, because Load passes it to DatabaseSetup and every handler logs through it.
Imports System.Globalization
Imports DbSetup
Imports NbsEventLogger
Imports GlobalVariables
Imports System.Resources
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.IO
Public Class DatabaseBackupFrm

    Private LocRM As New ResourceManager("BioCommand.MainStrings", GetType(AlarmSetupFrm).Assembly) 'used for localization in different languages. Names of strings are located in MainStrings.resx
    Private db As DatabaseSetup
    Dim errorLogger As NbsEventLogger.NBSEventLogger
    Dim databaseName As String
    Dim culture As System.Globalization.CultureInfo
    Dim gbls As GlobalVariables.GlobalVar
    Dim dbinfoDT As New DataTable

    Private Sub DatabaseBackupFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' db is created here and read by the backup handler, so backing up depends on this
            ' step having run.
            db = New DatabaseSetup(errorLogger)
            Dim SqlInformation As SqlInformation = db.GetDatabaseInfo(dbinfoDT)
            ' A failed query becomes an exception, so the catch below logs it, reports it and
            ' turns off backup.
            If SqlInformation.SqlError <> SqlInformation.SqlExceptionType.NoError Then Throw New Exception(SqlInformation.ExceptionMessage)
            For Each rw As DataRow In dbinfoDT.Rows()
                ' Rows for the four SQL Server system databases are marked deleted so they are not
                ' backed up; names must match exactly.
                If rw("DATABASE_NAME") = "master" Or rw("DATABASE_NAME") = "model" Or rw("DATABASE_NAME") = "msdb" Or rw("DATABASE_NAME") = "tempdb" Then
                    rw.Delete()
                End If
            Next
            ' Committing the deletions removes the marked rows from the table, so later loops over
            ' Rows see only the remaining databases.
            dbinfoDT.AcceptChanges()
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.PrintDebug, NbsEventLogger.NBSEventLogger.LogTargets.File, "DatabaseBackupFrm.DatabaseBackupFrm_Load -  " & ex.ToString)
            MsgBox("The list of databases could not be read. Error - " & ex.Message, , "Database Backup")
            ' Without a list there is nothing to back up, so the button stays disabled while this
            ' form is open.
            Buttonbackup.Enabled = False
        End Try
    End Sub


    Private Sub Buttonbrowse_Click(sender As Object, e As EventArgs) Handles Buttonbrowse.Click

        Try
            Dim result As DialogResult = FolderBrowserDialog1.ShowDialog()
            If (result = DialogResult.OK) Then
                TextBox1.Text = FolderBrowserDialog1.SelectedPath
            End If

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.PrintDebug, NbsEventLogger.NBSEventLogger.LogTargets.File, "DatabaseBackupFrm.Buttonbrowse_Click -  " & ex.ToString)
        End Try
    End Sub
    Public Sub New(ByVal errorLog As NbsEventLogger.NBSEventLogger, ByVal cultur As CultureInfo, ByRef gbl As GlobalVariables.GlobalVar)
        ' This call is required by the designer.

        InitializeComponent()
        errorLogger = errorLog
        culture = cultur
        gbls = gbl
    End Sub

    Private Sub Buttonbackup_Click(sender As Object, e As EventArgs) Handles Buttonbackup.Click
        Try
            Dim SqlInformation As New SqlInformation
            ' In VB, comparing a String with Nothing also matches an empty string, so a blank
            ' folder box stops here.
            If TextBox1.Text = Nothing Then
                MsgBox("Please select the location for backup", , "Database Backup")
            Else
                Cursor = Cursors.WaitCursor
                For Each row As DataRow In dbinfoDT.Rows()
                    ' A backslash is appended so the folder ends with a separator; for example,
                    ' D:\Bak becomes D:\Bak\ before DatabaseBackup gets it.
                    SqlInformation = db.DatabaseBackup(row("DATABASE_NAME"), TextBox1.Text & "\")
                    If SqlInformation.SqlError <> SqlInformation.SqlExceptionType.NoError Then
                        ' A failed database is reported, and the loop goes on to the next one; the
                        ' form closes after all rows have been tried.
                        MsgBox("Database backup was not successful - Database Name: " & row("DATABASE_NAME").ToString & ". Error - " & SqlInformation.ExceptionMessage.ToString)
                    End If
                Next
                Cursor = Cursors.Default
                Me.Close()
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.PrintDebug, NbsEventLogger.NBSEventLogger.LogTargets.File, "DatabaseBackupFrm.Buttonbackup_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ButtonSelectAll_Click(sender As Object, e As EventArgs)
        Try
            ' This sets the Select flag on each row and skips rows marked deleted, because writing
            ' a value to a deleted row throws.
            For Each row As DataRow In dbinfoDT.Rows()
                If row.RowState <> DataRowState.Deleted Then
                    row("Select") = True
                End If
            Next
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.PrintDebug, NbsEventLogger.NBSEventLogger.LogTargets.File, "DatabaseBackupFrm.ButtonSelectAll_Click -  " & ex.ToString)
        End Try
    End Sub


End Class
