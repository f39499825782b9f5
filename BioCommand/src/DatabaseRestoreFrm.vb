' Lets the user restore databases from the .bak files in a chosen folder and then restarts the
' application. Load creates DatabaseSetup and gives dbinfoDT a single FileName column. Any change
' to TextBox1, whether typed or set by the browse button, rebuilds that table from the .bak files
' in the folder. The restore button asks for confirmation, calls DatabaseRestore once for each
' listed name and restarts BioCommand. The other handlers rely on the db object and the column
' that Load sets up.
Imports System.Globalization
Imports DbSetup
Imports NbsEventLogger
Imports GlobalVariables
Imports System.Resources
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.IO

Public Class DatabaseRestoreFrm

    Private LocRM As New ResourceManager("BioCommand.MainStrings", GetType(AlarmSetupFrm).Assembly) 'used for localization in different languages. Names of strings are located in MainStrings.resx
    Private db As DatabaseSetup
    Dim errorLogger As NbsEventLogger.NBSEventLogger
    Dim databaseName As String
    Dim culture As System.Globalization.CultureInfo
    Dim gbls As GlobalVariables.GlobalVar
    Dim dbinfoDT As New DataTable

    Public Sub New(ByVal errorLog As NbsEventLogger.NBSEventLogger, ByVal cultur As CultureInfo, ByRef gbl As GlobalVariables.GlobalVar)
        ' This call is required by the designer.

        InitializeComponent()
        errorLogger = errorLog
        culture = cultur
        gbls = gbl
    End Sub

    Private Sub DatabaseRestoreFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            db = New DatabaseSetup(errorLogger)
            ' The table starts with no columns, so FileName is its only column, and Rows.Add with
            ' one value fills it.
            dbinfoDT.Columns.Add("FileName", GetType(System.String))
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.PrintDebug, NbsEventLogger.NBSEventLogger.LogTargets.File, "DatabaseRestoreFrm.DatabaseRestoreFrm_Load -  " & ex.ToString)
        End Try
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Try
            ' The list is cleared first so a new folder never keeps names from the last one. An
            ' invalid or half-typed path throws, is logged, and leaves the list empty.
            dbinfoDT.Rows.Clear()
            Dim di As New IO.DirectoryInfo(TextBox1.Text)
            Dim aryFi As IO.FileInfo() = di.GetFiles("*.bak")
            Dim fi As IO.FileInfo
            Dim strArray As String()
            For Each fi In aryFi
                ' The file name is cut at its first dot, so Plant.bak gives Plant and
                ' Plant.old.bak also gives Plant; DatabaseRestore receives that base name.
                strArray = Split(fi.Name, ".")
                dbinfoDT.Rows.Add(strArray(0))
            Next
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.PrintDebug, NbsEventLogger.NBSEventLogger.LogTargets.File, "DatabaseRestoreFrm.TextBox1_TextChanged -  " & ex.ToString)
        End Try
    End Sub

    Private Sub Buttonbrowse_Click(sender As Object, e As EventArgs) Handles Buttonbrowse.Click
        Try
            Dim result As DialogResult = FolderBrowserDialog1.ShowDialog()
            If (result = DialogResult.OK) Then
                TextBox1.Text = FolderBrowserDialog1.SelectedPath
            End If

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.PrintDebug, NbsEventLogger.NBSEventLogger.LogTargets.File, "DatabaseRestoreFrm.Buttonbrowse_Click -  " & ex.ToString)
        End Try
    End Sub

  
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs)
        Try
            Me.Close()
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.PrintDebug, NbsEventLogger.NBSEventLogger.LogTargets.File, "DatabaseRestoreFrm.ButtonCancel_Click -  " & ex.ToString)
        End Try
    End Sub


    Private Sub ButtonRestore_Click(sender As Object, e As EventArgs) Handles ButtonRestore.Click
        Try
            Dim SqlInformation As New SqlInformation
            ' Nothing matches an empty string here, so a blank folder box shows the prompt instead
            ' of starting a restore.
            If TextBox1.Text = Nothing Then
                MsgBox("Please select the location for database restore", , "Database Restore")
            ElseIf MsgBox("Database will be restored to the last backup, any data after this date will be lost. Are you sure you want to proceed? ", MsgBoxStyle.OkCancel, "BioCommand") = MsgBoxResult.Ok Then
                Cursor = Cursors.WaitCursor
                For Each row As DataRow In dbinfoDT.Rows()
                    ' Each base name is restored from the folder with a trailing backslash added;
                    ' a failure is shown, and the loop goes on to the next file.
                    SqlInformation = db.DatabaseRestore(row("FileName"), TextBox1.Text & "\")
                    If SqlInformation.SqlError <> SqlInformation.SqlExceptionType.NoError Then
                        MsgBox("Database restore was not successful - Database Name: " & row("FileName").ToString & ". Error - " & SqlInformation.ExceptionMessage.ToString)
                    End If
                Next
                Cursor = Cursors.Default
                MsgBox("BioCommand will be restarted to reflect the changes made to the database", , "Database Restore")
                ' Restart closes the application and starts a new instance, so no open form keeps
                ' data read before the restore.
                Application.Restart()
                Me.Close()
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.PrintDebug, NbsEventLogger.NBSEventLogger.LogTargets.File, "DatabaseRestoreFrm.ButtonRestore_Click -  " & ex.ToString)
        End Try
    End Sub
End Class
