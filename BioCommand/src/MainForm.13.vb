' Handles the main window's menu and toolbar commands. Most handlers open a modal dialog built
' from the form's shared error logger, culture and gbls settings object, and they write any
' exception to the event log instead of showing it. The rest of the code formats a batch's elapsed
' run time, adds a database folder and mirrors it into the batch, recipe and caller's trees,
' counts demo-mode timer ticks in the recipe database until a limit closes the form, and emails
' alarm text through SMTP using per-batch settings read from the database.
Imports System.Globalization
Imports System.Resources
Imports System.Data.SqlClient
Imports QuavovexEventLogger.QUAVOVEXEventLogger
Imports NbsEventLogger.NBSEventLogger.LogTargets
Imports NbsEventLogger.NBSEventLogger.LogType
Imports System.Data.Common
Imports BioCommand.ProgramLine
Imports DbSetup.DatabaseSetup
Imports System.IO
Imports System.DirectoryServices
Imports GlobalVariables.GlobalVar
Imports DataLog.ZoomStrips
Imports DataLog
Imports BCLicense
Imports App_BioCommand.UpdateBatch
Imports TrendView
Imports System.Media
Imports System.ComponentModel
Imports System.Threading
Imports System.Net.Mail

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Instance Variables "

#End Region

#Region " Events "


    ''' <summary>
    ''' Only makes the explorer tab control visible; nothing here hides it again.
    ''' </summary>
    Private Sub ToolStripMenuItem12_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemViewExplorer.Click
        Try
            TabControlExplorer.Visible = True
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.ToolStripMenuItem12_Click -  " & ex.ToString)
        End Try

    End Sub
    Private Sub ToolStripMenuItemCopyBatch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemCopyBatch.Click

        Try


            ' The two ParentNotify handlers attached here and for the copy-recipe dialog let each
            ' dialog report back to this form while it is still open modally.
            Dim CopyBatchAsRecipeform As New CopyBatchAsRecipe(Me.errorLogger, Me.culture, gbls)
            AddHandler CopyBatchAsRecipeform.ParentNotify, AddressOf ParentNotify_CopyBatchAsRecipe
            CopyBatchAsRecipeform.StartPosition = FormStartPosition.CenterParent
            CopyBatchAsRecipeform.ShowDialog()
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.ToolStripMenuItemCopyBatch_Click -  " & ex.ToString)
        End Try

    End Sub

    Private Sub ToolStripMenuItemCopyRecipe_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemCopyRecipe.Click
        Try


            Dim CopyRecipeToEditform As New CopyRecipeToEdit(Me.errorLogger, Me.culture, gbls)
            AddHandler CopyRecipeToEditform.ParentNotify, AddressOf ParentNotify_CopyRecipeToEdit
            CopyRecipeToEditform.StartPosition = FormStartPosition.CenterParent
            CopyRecipeToEditform.ShowDialog()
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.ToolStripMenuItemCopyRecipe_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub CreateUserAccountsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemUserAccounts.Click

        Try


            Dim Logform As New UserAccounts(Me.errorLogger, Me.culture, gbls)
            Logform.StartPosition = FormStartPosition.CenterParent
            Logform.ShowDialog()
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.CreateUserAccountsToolStripMenuItem_Click -  " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' One button toggles the session: it logs in when nobody is logged in and logs out otherwise.
    ''' </summary>
    Private Sub ToolStripButtonLogin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonLogin.Click
        Try
            If Not GUserLoggedIn Then
                Dim Logform As New LoginForm1(Me.errorLogger, Me.culture)
                Logform.StartPosition = FormStartPosition.CenterParent
                ' UserLogin runs after the login dialog closes whatever its result, so it must
                ' itself work out from GUserLoggedIn whether the login succeeded.
                Logform.ShowDialog()
                UserLogin()
            ElseIf GUserLoggedIn Then
                UserLogout()
            End If


        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.ToolStripButtonLogin_Click -  " & ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Clearing the selection after each rebind means no row looks selected when the event log is
    ''' loaded or refreshed.
    ''' </summary>
    Private Sub dgvEventLog_DataBindingComplete(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvEventLog.DataBindingComplete
        Try
            dgvEventLog.ClearSelection()
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.dgvEventLog_DataBindingComplete -  " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Handling DataError at all, even with an empty body, stops the grid from showing its default
    ''' error dialog for bad cell values.
    ''' </summary>
    Private Sub dgvEventLog_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvEventLog.DataError



    End Sub

    ''' <summary>
    ''' Builds the elapsed-time text for a batch from startTime, which is ByRef so the start time
    ''' loaded from the database stays with the caller. Any exception is logged and Nothing is
    ''' returned.
    ''' </summary>
    Public Function DisplayEFT(ByVal frm As Form, ByRef startTime As DateTime, ByVal batchName As String)
        Try
            Dim lT As String

            ' A default DateTime means no start time is known yet. It is recognised here by
            ' comparing with DateTime.MinValue.
            If (Not startTime.Date = DateTime.MinValue) And (Not startTime.Date.ToString = Nothing) Then
                ' A batch that has stopped gets the fixed ended text, not a frozen time.
                If Not bDict(batchName).BatchRunning Then
                    Return LocRM.GetString("StrEFT") & "Batch Ended"
                End If
                Dim lDiff As Long
                Dim minutes As Long
                Dim seconds As Long
                Dim hours As Long
                If Not bDict(batchName).DisplayDecimalHours Then

                    ' Whole seconds are split with integer division. For example 3725 s gives
                    ' minutes 62 and seconds 5, then hours 1 and minutes 2, shown as 1:02:05.
                    lDiff = DateDiff(DateInterval.Second, startTime, DateTime.Now)
                    minutes = lDiff \ 60
                    seconds = lDiff Mod 60
                    hours = minutes \ 60
                    minutes = minutes Mod 60
                    lT = LocRM.GetString("StrEFT") & Strings.Format(hours, "###0") & ":" & Strings.Format(minutes, "00") & ":" & Strings.Format(seconds, "00")
                Else
                    Dim hour As Single
                    lDiff = DateDiff(DateInterval.Second, startTime, DateTime.Now)
                    ' The / operator does floating division here, so 5400 s gives 1.5, formatted
                    ' as 1.500 Hrs.
                    hour = lDiff / 3600
                    lT = LocRM.GetString("StrEFT") & Strings.Format(hour, "###0.000") & " Hrs"
                End If
                Return lT
            Else
                ' With no start time yet, the start is read from the second column of the last EFT
                ' row for the batch. This branch returns Nothing, and the next call, now holding a
                ' start time, produces the text.
                Dim dt As DataTable
                dt = New DataTable
                db.GetDb(dt, batchName, "EFT")
                startTime = dt.Rows(dt.Rows.Count - 1)(1)
            End If
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "Mainform.DisplayEFT -  " & ex.ToString)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' The toolbar buttons reuse the menu handlers, so both entry points share one code path.
    ''' </summary>
    Private Sub ToolStripButtonSavebatchasrecipe_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonSavebatchasrecipe.Click
        ToolStripMenuItemCopyBatch_Click(sender, e)
    End Sub

    Private Sub ToolStripButtonCopyRecipe_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonCopyRecipe.Click
        ToolStripMenuItemCopyRecipe_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Adds a folder under the folder node selected in the caller's tree. The name comes from
    ''' GFolderName, which the FolderName dialog leaves set. The new node is then added to the
    ''' caller's tree, TreeViewBatch and TreeViewRecipe, all of which must hold a node matching the
    ''' selected text and ID.
    ''' </summary>
    Public Sub CreateNewFolder(ByVal lSelectedNode As TreeNode, ByVal treeviewFolder As TreeView)
        Try


            Dim FolderNameFrm As New FolderName
            Dim lDlgResult As DialogResult
            lDlgResult = FolderNameFrm.ShowDialog()
            If lDlgResult = Windows.Forms.DialogResult.OK Then
                Dim lFolder = New DbSetup.Folder
                lFolder.Name = GFolderName
                lFolder.Description = GFolderName
                ' The selected node's Tag holds the parent folder's numeric ID as text; batch
                ' nodes carry the tag "Batch" instead.
                lFolder.ParentFolderID = CType(lSelectedNode.Tag.ToString(), Decimal)
                lFolder.IsBatch = True
                Dim lTN As TreeNode
                lTN = FindParent(TreeViewBatch, lSelectedNode.Text, CType(lSelectedNode.Tag, Integer))

                ' A name counts as taken only when a sibling with that text has a numeric tag, so
                ' a batch with the same name does not block a folder.
                For Each lChildNode As TreeNode In lTN.Nodes
                    If ((lChildNode.Text = GFolderName) And IsNumeric(lChildNode.Tag)) And lChildNode.Tag <> "Batch" Then
                        MsgBox("Folder name '" & lChildNode.Text & "' Already exists under this folder, " & "Please select a diffenrent folder name", vbOKOnly, "BioCommand")
                        Exit Sub
                    End If
                Next

                ' The folder is saved first and the folder table reloaded, because the new row's
                ' ID is known only after the database has stored it.
                db.AddDb(lFolder, "RecipeDatabase", "Folder")
                GdtFolder.Clear()
                db.GetDb(GdtFolder, "RecipeDatabase", "Folder")

                Dim recipes() As DataRow
                ' Single quotes in the name are doubled for the Select filter, so Lab's Runs
                ' becomes Lab''s Runs and the filter still parses.
                recipes = GdtFolder.Select("Name = '" & Replace(GFolderName, "'", "''") & "' And ParentFolderID = " & lSelectedNode.Tag.ToString())
                If recipes.Length = 0 Then
                    MsgBox("Folder not created, please try again", vbOKOnly, "BioCommand")

                Else
                    Dim NewNodeRecipe As New TreeNode

                    NewNodeRecipe.Text = lFolder.Name
                    NewNodeRecipe.Name = lFolder.Name
                    ' The first column of the matched row is taken as the new folder's ID and
                    ' becomes the node's Tag, in the same form as the other folder nodes.
                    NewNodeRecipe.Tag = recipes(0)(0).ToString()
                    If treeviewFolder IsNot Nothing Then
                        Dim tn As TreeNode = FindParent(treeviewFolder, lSelectedNode.Text, CType(lSelectedNode.Tag, Integer))

                        tn.Nodes.Add(NewNodeRecipe)
                        tn.ExpandAll()

                        treeviewFolder.SelectedNode = NewNodeRecipe
                    End If

                    Dim tnb As TreeNode
                    ' A TreeNode can belong to only one tree, so each tree gets its own clone of
                    ' the node.
                    Dim NewNodeBatch = CType(NewNodeRecipe.Clone(), TreeNode)
                    tnb = FindParent(TreeViewBatch, lSelectedNode.Text, CType(lSelectedNode.Tag, Integer))
                    Dim i As Integer
                    ' Finds the first batch child so the folder is inserted ahead of all batches.
                    ' When no child is a batch, the loop ends with i equal to Nodes.Count and
                    ' Insert appends the folder at the end.
                    For i = 0 To tnb.Nodes.Count - 1
                        If tnb.Nodes(i).Tag = "Batch" Then

                            Exit For
                        End If
                    Next
                    tnb.Nodes.Insert(i, NewNodeBatch)

                    Dim tnr As TreeNode
                    Dim NewNodeFolderR = CType(NewNodeBatch.Clone(), TreeNode)
                    tnr = FindParent(TreeViewRecipe, lSelectedNode.Text, CType(lSelectedNode.Tag, Integer))
                    Dim j As Integer

                    ' Same placement rule for the recipe tree, where a missing batch node likewise
                    ' leaves j at the count and appends.
                    For j = 0 To tnr.Nodes.Count - 1
                        If tnr.Nodes(j).Tag = "Batch" Then

                            Exit For
                        End If
                    Next
                    tnr.Nodes.Insert(j, NewNodeFolderR)


                End If

            End If

        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.CreateNewFolder -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ToolStripMenuItemAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemAbout.Click
        Try


            Dim AboutForm As New AboutBox1(Me.errorLogger, Me.culture, gbls)
            AboutForm.StartPosition = FormStartPosition.CenterParent
            AboutForm.ShowDialog()
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.ToolStripMenuItemAbout_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ViewBatchReportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewBatchReportToolStripMenuItem.Click

        Try


            Dim reportViewer = New BioCommandReports.FrmReport(culture, gbls)
            reportViewer.StartPosition = FormStartPosition.CenterParent
            reportViewer.ShowDialog()
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.ViewBatchReportToolStripMenuItem_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ToolStripButtonClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonClose.Click
        Try


            PanelEventLog.Visible = False
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.ToolStripButtonClose_Click -  " & ex.ToString)
        End Try

    End Sub

    Private Sub ToolStripMenuItemEventLog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemEventLog.Click
        Try


            ' The event log panel opens only for the Administrator program type with security
            ' enabled; otherwise the menu item does nothing.
            If gbls.BioCommandType = GlobalVariables.GlobalVar.Type.Administrator And gbls.SecurityEnabled Then
                PanelEventLog.Visible = True
            End If
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.ToolStripMenuItemEventLog_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub OptionsToolStripMenuItemOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemOptions.Click
        Try


            Dim OptionsForm As New Security_Options(Me.errorLogger, Me.culture, gbls)
            OptionsForm.StartPosition = FormStartPosition.CenterParent
            OptionsForm.ShowDialog()
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.OptionsToolStripMenuItemOptions_Click -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Each tick adds one to the counter stored in the third column of the BCVersion table and
    ''' saves it. The form closes once the counter reaches DemoModeTime.
    ''' </summary>
    Private Sub TimerDemoMode_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerDemoMode.Tick
        Try


            ' When nothing is loaded yet, the table is read from the database. If it is still
            ' empty, a "Demo" row starting at 1 is written and read back, so later ticks update
            ' the stored row.
            If BCVersiondt.Rows.Count = 0 Then
                BCVersiondt.Clear()
                db.GetDb(BCVersiondt, "RecipeDatabase", DatabaseTables.BCVersion)
                If BCVersiondt.Rows.Count = 0 Then
                    Dim dr As DataRow
                    dr = BCVersiondt.NewRow()
                    dr(1) = "Demo"
                    dr(2) = 1
                    BCVersiondt.Rows.Add(dr)
                    db.UpdateDb(BCVersiondt, "RecipeDatabase", DatabaseTables.BCVersion)
                    BCVersiondt.Clear()
                    db.GetDb(BCVersiondt, "RecipeDatabase", DatabaseTables.BCVersion)
                End If
            Else
                ' The counter is saved on every tick, so the count carries over between runs of
                ' the program.
                BCVersiondt.Rows(0)(2) = BCVersiondt.Rows(0)(2) + 1
                db.UpdateDb(BCVersiondt, "RecipeDatabase", DatabaseTables.BCVersion)
                If BCVersiondt.Rows(0)(2) >= DemoModeTime Then
                    ' The timer is stopped before the modal message, because ticks would otherwise
                    ' keep firing while the dialog is open and raise it again.
                    TimerDemoMode.Enabled = False
                    Dim msgboxexp As New message("BioCommand Demo mode expired!", 3, errorLogger)
                    msgboxexp.StartPosition = FormStartPosition.CenterParent
                    msgboxexp.ShowDialog()
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.TimerDemoMode_Tick -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ActivateProductToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ActivateProductToolStripMenuItem.Click
        Try
            ' A successful activation takes effect only after a restart; failure shows nothing and
            ' is not logged.
            Dim l As New clsLicense
            If l.ActivateLicense() Then
                MsgBox("BioCommand has to restarted in order for the change to take effect.")
            End If
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.ActivateProductToolStripMenuItem_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub BackupDatabaseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BackupDatabaseToolStripMenuItem.Click
        Try


            Dim DiagForm As New DatabaseBackupFrm(Me.errorLogger, Me.culture, gbls)
            DiagForm.StartPosition = FormStartPosition.CenterParent
            DiagForm.ShowDialog()
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.BackupDatabaseToolStripMenuItem_Click -  " & ex.ToString)
        End Try
    End Sub


    Private Sub ReToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReToolStripMenuItem.Click
        Try


            Dim DiagForm As New DatabaseRestoreFrm(errorLogger, culture, gbls)
            DiagForm.StartPosition = FormStartPosition.CenterParent
            DiagForm.ShowDialog()
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.ReToolStripMenuItem_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ClearSpaceToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ClearSpaceToolStripMenuItem.Click
        Try


            Dim DiagForm As New DatabaseDeleteFrm(Me.errorLogger, Me.culture, gbls)
            DiagForm.StartPosition = FormStartPosition.CenterParent
            DiagForm.ShowDialog()
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.ClearSpaceToolStripMenuItem_Click -  " & ex.ToString)
        End Try
    End Sub
    Private Sub ContentsToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ContentsToolStripMenuItem2.Click
        Try


            ' The help PDF is started by file name alone, with no folder, so it has to be found
            ' relative to the process's working directory.
            Dim p As System.Diagnostics.Process = New System.Diagnostics.Process
            p.StartInfo.FileName = "BioCommand.pdf"
            p.Start()
        Catch ex As Exception
            ' A missing PDF viewer is detected by the Win32 error code. Every failure is
            ' still logged.
            If TypeOf ex Is Win32Exception AndAlso CType(ex, Win32Exception).NativeErrorCode = 1155 Then
                MsgBox("Please install adobe reader, help is a pdf file", vbCritical, "BioCommand")
            End If
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.ContentsToolStripMenuItem2_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub IndexToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles IndexToolStripMenuItem2.Click
        Try
            Help.ShowHelp(Me, "BioCommand.chm", HelpNavigator.KeywordIndex)
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "MainForm.IndexToolStripMenuItem2_Click -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Emails one alarm using the first Email settings row stored for the batch. A missing row or
    ''' any empty sender, recipient, server, user name or password ends it silently.
    ''' </summary>
    Private Sub HandleEMailAlarm(BatchName As String, AlarmDesc As String, AlarmDate As String, Value As Single)
        Dim bSSL As Boolean = False
        Dim eM As DbSetup.Email
        Dim myMail As MailMessage = Nothing
        Dim SmtpMail As SmtpClient = Nothing
        Try

            Dim al As New ArrayList()
            db.GetDb(al, BatchName, DbSetup.DatabaseSetup.DatabaseTables.Email.ToString)
            If al.Count > 0 Then
                eM = CType(al(0), DbSetup.Email)
            Else
                Exit Sub
            End If
            If (eM.EmailFrom = "") Or (eM.EmailTo = "") Or (eM.SMTPServer = "") Or (eM.UserName = "") Or (eM.Password = "") Then
                Exit Sub
            End If
        Catch ex As Exception
            ' Unlike the rest of this form, a failure while reading the settings is shown in a
            ' message box, not logged.
            MsgBox(ex.ToString)
            Exit Sub
        End Try
        Try
            Dim str = AlarmDesc
            str = str & vbCrLf & "Loop Value: " & Value
            str = str & vbCrLf & "Time of alarm: " & AlarmDate
            str = str & vbCrLf & vbCrLf & "Do not respond to this message."
            myMail = New MailMessage()
            Dim maile As New MailAddress(eM.EmailFrom, "BioCommand EMail Alarm")
            myMail.From = maile
            ' Recipients are separated by semicolons and empty pieces are skipped, so "a;b;" gives
            ' two recipients.
            Dim toAr As String() = Split(eM.EmailTo, ";")
            For i As Integer = 0 To toAr.Length - 1
                If toAr(i) <> "" Then
                    myMail.To.Add(toAr(i))
                End If
            Next
            myMail.Subject = "BioCommand EMail Alarm"
            myMail.Body = str
            Dim SMTPUserInfo As New System.Net.NetworkCredential(eM.UserName, eM.Password)
            Dim SMTPServer As String = eM.SMTPServer
            ' A server name starting with the nine-character marker ###SSL### turns SSL on, and
            ' the marker is stripped, so "###SSL###host" connects to "host".
            If Strings.Left(SMTPServer, 9) = "###SSL###" Then
                SMTPServer = Strings.Right(SMTPServer, Len(SMTPServer) - 9)
                bSSL = True
            End If

            ' A non-numeric port leaves SmtpClient on its default port.
            If IsNumeric(eM.PortNumber) Then
                SmtpMail = New SmtpClient(SMTPServer, CInt(eM.PortNumber))
            Else
                SmtpMail = New SmtpClient(SMTPServer)
            End If


            SmtpMail.Credentials = SMTPUserInfo
            If bSSL Then
                SmtpMail.EnableSsl = True
            End If
            SmtpMail.Send(myMail)
        Catch ex As Exception
            errorLogger.LogEvent(Error_LogType, EventLogOnly, "HandleEMailAlarm - " & ex.ToString)

        Finally
            ' Both objects are disposed whether sending worked or failed. Each is checked for
            ' Nothing because either may not exist if an earlier step threw.
            If SmtpMail IsNot Nothing Then SmtpMail.Dispose()
            If myMail IsNot Nothing Then myMail.Dispose()
        End Try


    End Sub

    Private Sub OPCUAServerManagerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OPCUAServerManagerToolStripMenuItem.Click
        ' Unlike the other tools, the server manager opens modeless, so the main window stays
        ' usable while it is open.
        Dim frm As New SelLoops.frmSvrMgr
        frm.Show()
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer's components container is released only on an explicit Dispose, not when
        ' called from the finalizer.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
