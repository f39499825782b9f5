' Loads the one stored security-settings row from the recipe database into an enable checkbox and
' an auto-logoff combo box, then writes them back on OK. OK inserts a new row when none exists and
' otherwise updates the first row. Load creates the database helper and fills the shared
' DataTable, so it must run before OK uses either. Changes to an existing row are also written as
' event-log entries, and the shared security flag and auto-logoff value are kept in step with the
' database.
Imports DbSetup
Imports GlobalVariables
Imports BCLicense.License
Imports System.ComponentModel

Public Class Security_Options
    Private errorLogger As QuavovexEventLogger.QUAVOVEXEventLogger
    Private LocRM As New System.Resources.ResourceManager("BioCommand.MainStrings", GetType(Security_Options).Assembly)

    ''' <summary>
    ''' Field initializers run before the constructor body, so these strings are looked up in the UI
    ''' culture that was current before the constructor switches it.
    ''' </summary>
    Private accessLevels As String() = New String() {LocRM.GetString("StrBioCommandAdministrator"), LocRM.GetString("StrBioCommandSupervisor"), LocRM.GetString("StrBioCommandOperator")}
    Dim LogOffTime As String()
    Dim db As DatabaseSetup
    Dim dt As New DataTable
    Dim glbs As GlobalVar

    Public Sub New(ByVal errorLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal culture As System.Globalization.CultureInfo, ByVal gbl As GlobalVar)
        Try
            System.Threading.Thread.CurrentThread.CurrentUICulture = culture
            ' The numbers become strings implicitly. The localized "never" text is read after the
            ' culture switch, so it uses the requested culture. Load adds indices 0 to 7, so this
            ' array must keep eight entries.
            LogOffTime = New String() {5, 10, 15, 30, 60, 90, 120, LocRM.GetString("StrNever")}
            InitializeComponent()
            errorLogger = errorLog
            glbs = gbl
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.[Error], QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.EventViewer Or QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Security_Options.New -  " & ex.ToString())
        End Try

    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Try

            Dim EvnLog As New EventLog
            Dim SecurityVariables As New SecurityVariables

            Try
                ' The table is cleared and reread so the comparisons below use the values now
                ' stored rather than those read at Load.
                dt.Clear()
                db.GetDb(dt, "RecipeDatabase", DatabaseSetup.DatabaseTables.SecurityVariables.ToString)

                ' With no stored row, a new row is inserted and no event-log entry is written.
                If dt.Rows.Count = 0 Then
                    SecurityVariables.SecurityEnabled = CheckBoxEnable.CheckState
                    glbs.SecurityEnabled = CheckBoxEnable.CheckState
                    ' In VB, comparing a string to Nothing is also true for an empty string. So
                    ' blank combo text shows a message and exits before anything is saved, leaving
                    ' the dialog open.
                    If ComboBoxLogOff.Text = Nothing Then
                        MsgBox("Please select a Auto Logoff Time", MsgBoxStyle.OkOnly, "BioCommand")
                        Exit Sub
                    Else
                        SecurityVariables.LogOffTime = ComboBoxLogOff.Text
                        GAutoLogOff = ComboBoxLogOff.Text
                    End If
                    db.AddDb(SecurityVariables, "RecipeDatabase", DatabaseSetup.DatabaseTables.SecurityVariables.ToString)
                Else
                    ' Column 2 holds the enabled flag. Its text is compared with the Boolean's
                    ' "True"/"False" text, and only a difference produces a log entry.
                    If Not dt.Rows(0).Item(2).ToString = CheckBoxEnable.Checked.ToString Then
                        EvnLog.UserName = glbs.UserName
                        If CheckBoxEnable.CheckState = CheckState.Checked Then
                            EvnLog.Description = "Security Enabled"
                        Else
                            EvnLog.Description = "Security Disabled"
                        End If
                        EvnLog.TimeStamp = Date.Now
                        db.AddDb(EvnLog, "RecipeDatabase", DatabaseSetup.DatabaseTables.EventLog.ToString)
                    End If
                    dt.Rows(0).Item(2) = CheckBoxEnable.CheckState
                    glbs.SecurityEnabled = CheckBoxEnable.CheckState

                    ' Column 1 holds the logoff time. For example, a stored 15 and a chosen "30"
                    ' log "Auto Logoff time changed from 15 to 30". The same EvnLog object is
                    ' reused, with its fields overwritten before this second insert.
                    If Not (dt.Rows(0).Item(1) = ComboBoxLogOff.Text) Then
                        EvnLog.UserName = glbs.UserName
                        EvnLog.Description = "Auto Logoff time changed from " & dt.Rows(0).Item(1).ToString & " to " & ComboBoxLogOff.Text.ToString
                        EvnLog.TimeStamp = Date.Now
                        db.AddDb(EvnLog, "RecipeDatabase", DatabaseSetup.DatabaseTables.EventLog.ToString)
                    End If
                    dt.Rows(0).Item(1) = ComboBoxLogOff.Text
                    GAutoLogOff = ComboBoxLogOff.Text
                    db.UpdateDb(dt, "RecipeDatabase", DatabaseSetup.DatabaseTables.SecurityVariables.ToString)
                    ' The shared event-log table is reloaded after the inserts above, so it
                    ' includes the entries just written.
                    MainForm.CheckSecurity()
                    GdtEventLog.Clear()
                    db.GetDb(GdtEventLog, "RecipeDatabase", DatabaseSetup.DatabaseTables.EventLog.ToString)
                End If

            Catch ex As Exception
                errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.[Error], QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.EventViewer Or QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Security_Options.ButtonOK_Click -  " & ex.ToString())
                MsgBox(ex.Message)
                Exit Sub
            End Try

            ' Runs only when the save did not raise an error, so the dialog stays open otherwise.
            Me.Close()
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.[Error], QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.EventViewer Or QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Security_Options.ButtonOK_Click -  " & ex.ToString())
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Security_Options_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            db = New DatabaseSetup(errorLogger)
            Dim i As Integer = 0
            ' Runs for indices 0 through 7, adding each LogOffTime entry once.
            Do
                ComboBoxLogOff.Items.Add(LogOffTime(i))
                i = i + 1
            Loop While i <= 7
            db.GetDb(dt, "RecipeDatabase", DatabaseSetup.DatabaseTables.SecurityVariables.ToString)
            If dt.Rows.Count > 0 Then
                ' Column 1 goes through CInt, so a non-numeric stored value throws into the catch
                ' below and skips the disabling step.
                CheckBoxEnable.Checked = dt.Rows(0).Item(2)
                ComboBoxLogOff.SelectedText = CInt(dt.Rows(0).Item(1))
            End If
            ' The logoff choice can only be edited when security is enabled in the stored row.
            If CheckBoxEnable.CheckState <> CheckState.Checked Then
                ComboBoxLogOff.Enabled = False
            End If
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.[Error], QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.EventViewer Or QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Security_Options.Security_Options_load -  " & ex.ToString())

        End Try

    End Sub
End Class
