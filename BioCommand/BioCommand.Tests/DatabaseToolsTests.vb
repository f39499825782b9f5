Imports DbSetup
Imports Xunit

''' <summary>
''' The Database menu (Backup, Restore, Clear space) used as a user does: the main window opens each dialog, the
''' dialog gets a folder, ticks and a button click, against the SQL Server stand-in. Each test works on databases
''' of its own; restore and clear space only ever see those.
''' </summary>
Public Class DatabaseToolsTests
    Implements IDisposable

    Private ReadOnly mLog As New QuavovexEventLogger.QUAVOVEXEventLogger(IO.Path.Combine(IO.Path.GetTempPath(), "BioCommandTests.log"), "Error", True)
    Private ReadOnly mDb As New DatabaseSetup(mLog)
    Private WithEvents mAnswer As New System.Windows.Forms.Timer With {.Interval = 200}
    Private ReadOnly msFolder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "dbtools" & Guid.NewGuid().ToString("N"))).FullName
    Private ReadOnly msKeep As String = "DbToolsA" & Guid.NewGuid().ToString("N").Substring(0, 8)
    ' Sorts before every other database, so its row is the one current when Clear Space opens.
    Private ReadOnly msFree As String = "0DbToolsB" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private ReadOnly mTicks As New List(Of String)
    Private ReadOnly mDone As New HashSet(Of Form)
    Private mMain As BioCommand.MainForm

    Public Sub New()
        mDb.TroubleshootDb("RecipeDatabase", "Recipe")
        mDb.CreateDb(msKeep, "Batch")
        mDb.CreateDb(msFree, "Batch")
        mAnswer.Start()
        mMain = Global.BioCommand.My.MyProject.Forms.MainForm
        mMain.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mAnswer.Stop()
        If Not mMain.IsDisposed Then mMain.Dispose()
        Global.BioCommand.My.MyProject.Forms.MainForm = Nothing
        mDb.DatabaseDelete(msKeep)
        mDb.DatabaseDelete(msFree)
        IO.Directory.Delete(msFolder, True)
    End Sub

    ''' <summary>Fills in the database dialog that is open (folder, ticks) and clicks its button once; answers OK to any message box.</summary>
    Private Sub mAnswer_Tick(sender As Object, e As EventArgs) Handles mAnswer.Tick
        For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If mDone.Contains(oForm) Then Continue For
            Dim oButton As Button = Nothing
            If TypeOf oForm Is BioCommand.DatabaseBackupFrm Then
                DirectCast(oForm, BioCommand.DatabaseBackupFrm).TextBox1.Text = msFolder
                oButton = DirectCast(oForm, BioCommand.DatabaseBackupFrm).Buttonbackup
            ElseIf TypeOf oForm Is BioCommand.DatabaseRestoreFrm Then
                DirectCast(oForm, BioCommand.DatabaseRestoreFrm).TextBox1.Text = msFolder
                oButton = DirectCast(oForm, BioCommand.DatabaseRestoreFrm).ButtonRestore
            ElseIf TypeOf oForm Is BioCommand.DatabaseDeleteFrm Then
                Dim oDelete As BioCommand.DatabaseDeleteFrm = oForm
                oDelete.TextBox1.Text = msFolder
                ' Ticked by the grid's own mouse events, as a click on the box does.
                For Each sTick As String In mTicks
                    Dim oRow As DataGridViewRow = oDelete.dgvDatabasename.Rows.Cast(Of DataGridViewRow)().First(Function(r) r.Cells("DATABASE_NAME").Value.ToString = sTick)
                    ClickCell(oDelete.dgvDatabasename, oRow.Index, "Select")
                Next
                oButton = oDelete.ButtonbackupandDelete
            ElseIf TypeOf oForm IsNot BioCommand.MainForm AndAlso oForm.Modal Then
                oForm.DialogResult = DialogResult.OK
            End If
            If oButton IsNot Nothing Then
                mDone.Add(oForm)
                ' Clicked from the message loop, so that this timer answers the boxes the click opens; a dialog
                ' that stays open afterwards (restore's restart is not supported in a test) is closed.
                oForm.BeginInvoke(New MethodInvoker(Sub()
                                                        oButton.PerformClick()
                                                        oForm.Close()
                                                    End Sub))
            End If
        Next
    End Sub

    Private Function Events(ByVal Database As String) As String()
        Dim dt As New DataTable
        mDb.GetDb(dt, Database, "EventLog")
        Return dt.Rows.Cast(Of DataRow)().Select(Function(r) r("Description").ToString).ToArray()
    End Function

    Private Function Databases() As String()
        Dim dt As New DataTable
        mDb.GetDatabaseInfo(dt)
        Return dt.Rows.Cast(Of DataRow)().Select(Function(r) r("DATABASE_NAME").ToString).ToArray()
    End Function

    <Fact>
    Public Sub RestoredDatabaseHasTheRowsOfItsBackup()
        mDb.AddDb(New EventLog With {.TimeStamp = Date.Now, .Description = "before"}, msKeep, "EventLog")
        mMain.BackupDatabaseToolStripMenuItem.PerformClick()
        Assert.True(IO.File.Exists(IO.Path.Combine(msFolder, msKeep & ".bak")))
        mDb.AddDb(New EventLog With {.TimeStamp = Date.Now, .Description = "after"}, msKeep, "EventLog")
        ' Restore takes every .bak in the folder: leave only this test's database there.
        For Each sFile As String In IO.Directory.GetFiles(msFolder, "*.bak")
            If IO.Path.GetFileName(sFile) <> msKeep & ".bak" Then IO.File.Delete(sFile)
        Next
        mMain.ReToolStripMenuItem.PerformClick()
        Assert.Equal({"before"}, Events(msKeep))
    End Sub

    <Fact>
    Public Sub ClearSpaceDropsOnlyTheDatabasesItBackedUp()
        ' A folder where the backup file should be makes that backup fail.
        IO.Directory.CreateDirectory(IO.Path.Combine(msFolder, msKeep & ".bak"))
        mTicks.AddRange({msKeep, msFree})
        mMain.ClearSpaceToolStripMenuItem.PerformClick()
        Assert.True(IO.File.Exists(IO.Path.Combine(msFolder, msFree & ".bak")))
        Assert.DoesNotContain(msFree, Databases())
        Assert.Contains(msKeep, Databases())
    End Sub

    <Fact>
    Public Sub ClearSpaceDropsTheOneDatabaseTickedOnTheRowCurrentAtOpening()
        mTicks.Add(msFree)
        mMain.ClearSpaceToolStripMenuItem.PerformClick()
        Assert.True(IO.File.Exists(IO.Path.Combine(msFolder, msFree & ".bak")))
        Assert.DoesNotContain(msFree, Databases())
    End Sub

    <Fact>
    Public Sub DemoHidesTheSecurityMenuAndLogin()
        Assert.False(mMain.ToolStripMenuBioCommandSecurity.Available)
        Assert.False(mMain.ToolStripButtonLogin.Available)
    End Sub
End Class
