Imports System.Threading
Imports DbSetup

''' <summary>
''' Picks the loops that an alarm shuts down: every shut-down-capable loop of the recipe or batch,
''' ticked where the alarm's list "0,id,id," names it. OK sends the new list through ParentNotify
''' (e.Text).
''' </summary>
Public Class LoopShutDown
    Private db As DatabaseSetup
    Private errorLogger As NbsEventLogger.NBSEventLogger
    Private loopsDT As New DataTable
    Private dbName As String
    Private shutDownList As String
    Public Event ParentNotify(ByVal sender As Object, ByVal e As ChildFormEventArgs)

    Public Sub New(ByVal recipeID As Decimal, ByVal databaseName As String, ByVal databaseType As String, ByVal errorLog As NbsEventLogger.NBSEventLogger, ByVal culture As System.Globalization.CultureInfo, ByVal loopRow As DataRow, ByVal list As String)
        Thread.CurrentThread.CurrentUICulture = culture
        InitializeComponent()
        errorLogger = errorLog
        dbName = databaseName
        shutDownList = list
        db = New DatabaseSetup(errorLogger)
        Try
            Me.Text = "Loop Shutdown - " & loopRow("AliasName").ToString
            If databaseType = "Recipe" Then
                db.GetDb(recipeID, loopsDT, "RecipeDatabase", "Loops")
            Else
                db.GetDb(False, loopsDT, databaseName, "Loops")
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "LoopShutDown.New -  " & ex.ToString)
        End Try
    End Sub

    Private Sub LoopShutDown_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim listed() As String = Split(shutDownList, ",")
            For Each dr As DataRow In loopsDT.Rows
                If dr("LoopShutdownable") = True Then
                    Dim index As Integer = CheckedListBoxLoops.Items.Add(New ShutDownItem(dr("LoopID"), dr("AliasName").ToString))
                    CheckedListBoxLoops.SetItemChecked(index, Array.IndexOf(listed, CStr(CDec(dr("LoopID")))) >= 0)
                End If
            Next
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "LoopShutDown.Load -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Try
            Dim list As String = "0,"
            For Each item As ShutDownItem In CheckedListBoxLoops.CheckedItems
                list = list & CStr(item.LoopID) & ","
            Next
            RaiseEvent ParentNotify(Me, New ChildFormEventArgs(list, dbName, 0))
            Me.Close()
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "LoopShutDown.ButtonOK_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Class ShutDownItem
        Public LoopID As Decimal
        Public AliasName As String
        Public Sub New(ByVal id As Decimal, ByVal name As String)
            LoopID = id
            AliasName = name
        End Sub
        Public Overrides Function ToString() As String
            Return AliasName
        End Function
    End Class
End Class
