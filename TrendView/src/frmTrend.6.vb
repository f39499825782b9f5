Partial Public Class frmTrend
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Private moLpTbl As DataTable            'Loops of the batch or recipe (LoopID, AliasName)
    Private miRecipeID As Integer           'Recipe of a recipe view
    Private mdLogStartTime As Date          'Start of the first EFT: logging began here

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Clearing read-only is ignored while the recipe is in use or the batch has ended. Events can
    ''' only be added to a running batch that is not shown as a report.
    ''' </summary>
    Public Property ReadOnlyMode() As Boolean
        Get
            Return mbReadOnly
        End Get
        Set(ByVal Value As Boolean)
            If Value Or Not (mbRecipeInUse Or mbBatchEnded) Then mbReadOnly = Value
            btnEvent.Enabled = Not mbReadOnly And Not mbReportMode And msDBType = "Batch"
        End Set
    End Property

    ''' <summary>
    ''' True shows times in decimal hours (time mode 1), False in HH:MM (time mode 0). The start
    ''' and end boxes are rewritten at once, because the next paint parses them in the new mode.
    ''' </summary>
    Public Property DisplayDecimalEFT() As Boolean
        Get
            Return miTimeMode <> 0
        End Get
        Set(ByVal Value As Boolean)
            miTimeMode = IIf(Value, 1, 0)
            LabelTimeAxis()
            Refresh()
        End Set
    End Property

    Private Sub frmTrend_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim oTbl As New DataTable

        moDB = New DbSetup.DatabaseSetup(moErrLog)
        mbNewTrendView = mbNewForm
        If msDBType = "Batch" Then
            mdBatchStartTime = GetLastEFTReset()
            mdLogStartTime = mdBatchStartTime
            Try
                ' The first EFT row is when logging began. The last row's EndTime stays at
                ' 1/1/1753 while the batch runs.
                moDB.GetDb(False, oTbl, msDBName, "EFT")
                mdLogStartTime = CDate(oTbl.Rows(0).Item("StartTime"))
                mbBatchEnded = CDate(oTbl.Rows(oTbl.Rows.Count - 1).Item("EndTime")) > CDate("1/1/1800")
            Catch ex As Exception
                If moErrLog IsNot Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmTrend.Load - EFT - " & ex.ToString)
            End Try
            If mbBatchEnded And Not mbReportMode Then mbReadOnly = True
        Else
            miRecipeID = GetRecipeID()
            mbRecipeInUse = GetRecipeInUse()
            mdBatchStartTime = Now
            mdLogStartTime = Now
            If mbRecipeInUse Then mbReadOnly = True
        End If
        ReadOnlyMode = mbReadOnly
        ' The layout skipped the loop rows while InitializeComponent sized the form, before the
        ' control arrays were filled.
        frmTrend_Resize(Me, EventArgs.Empty)
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' A new view was saved under the name it was opened with; the parent is told that name and
    ''' then that the window closes.
    ''' </summary>
    Private Sub frmTrend_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim oEvent As ChildFormEventArgs

        Timer1.Enabled = False
        If mbNewForm Then
            oEvent = New ChildFormEventArgs(msViewName)
            oEvent.BatchName = msDBName
            RaiseEvent FormRenamed(Me, oEvent)
        End If
        oEvent = New ChildFormEventArgs("Trend Closing")
        oEvent.BatchName = msDBName
        RaiseEvent ParentNotify(Me, oEvent)
    End Sub

    Private Sub FillControlArrays()
        moLpBtn = New Button() {btnLp0, btnLp1, btnLp2, btnLp3, btnLp4, btnLp5, btnLp6, btnLp7}
        moPVTxt = New TextBox() {txtPV0, txtPV1, txtPV2, txtPV3, txtPV4, txtPV5, txtPV6, txtPV7}
        moSPTxt = New TextBox() {txtSP0, txtSP1, txtSP2, txtSP3, txtSP4, txtSP5, txtSP6, txtSP7}
        moOUTxt = New TextBox() {txtOU0, txtOU1, txtOU2, txtOU3, txtOU4, txtOU5, txtOU6, txtOU7}
        moTmLbl = New Label() {lblTm0, lblTm1, lblTm2, lblTm3, lblTm4}
    End Sub

    ''' <summary>
    ''' Each channel's pen starts in its loop button's colour.
    ''' </summary>
    Private Sub SetDefaultColors()
        For i As Integer = 0 To 7
            miDispColor(i) = moLpBtn(i).BackColor
        Next
    End Sub

    ''' <summary>
    ''' Empties every channel: no loop (ID -1, so its value boxes are cleared), PV on a 0 to 100
    ''' scale with one decimal, and no stored Trend row.
    ''' </summary>
    Private Sub InitializeLoopSettings()
        For i As Integer = 0 To 7
            msLpNames(i) = ""
            msParam(i) = "PV"
            miLoopID(i) = -1
            miRecordID(i) = 0
            mfDispHigh(i) = 100
            mfDispLow(i) = 0
            msFormat(i) = "0.0"
            miLastX(i) = -1
            milastY(i) = -1
        Next
        miRecordID(8) = 0
    End Sub

    ''' <summary>
    ''' Reads this view's Trend rows: TrendPOS 0 to 7 are the channels, TrendPOS 8 the view (axis
    ''' mode in DisplayHigh, SP/OU shown in Param, view start and end). A channel's name is its
    ''' loop's AliasName. The time mode stored in DisplayLow is not read back: DisplayEFTDecimal,
    ''' the batch's setting, rules it.
    ''' </summary>
    Private Sub ReadTrendConfig()
        Dim arTrend As ArrayList = Nothing
        Dim oTrend As DbSetup.Trend
        Dim oRows() As DataRow
        Dim i As Integer

        If moDB Is Nothing Then Exit Sub
        Try
            moLpTbl = New DataTable
            If msDBType = "Batch" Then
                moDB.GetDb(mbReportMode, moLpTbl, msDBName, "Loops")
                moDB.GetDb(arTrend, msDBName, "Trend")
            Else
                moDB.GetDb(CDec(miRecipeID), moLpTbl, "RecipeDatabase", "Loops")
                moDB.GetDb(arTrend, CDec(miRecipeID), "RecipeDatabase", "Trend")
            End If
            Call InitializeLoopSettings()
            If arTrend Is Nothing Then Exit Sub
            For Each oTrend In arTrend
                If oTrend.TrendID = miTrendID Then
                    i = oTrend.TrendPOS
                    If i = 8 Then
                        miRecordID(8) = oTrend.RecordID
                        miAxisMode = If(oTrend.DisplayHigh, 0)
                        mbShowSPOU = (oTrend.Param = "True")
                        miViewStart = oTrend.StartTime
                        miViewEnd = oTrend.EndTime
                        If Not mbNewForm Then msViewName = oTrend.TrendViewName
                    ElseIf i >= 0 And i < 8 Then
                        miRecordID(i) = oTrend.RecordID
                        oRows = moLpTbl.Select("LoopID = " & oTrend.LoopID)
                        If oRows.Length > 0 Then
                            miLoopID(i) = oTrend.LoopID
                            msLpNames(i) = oRows(0).Item("AliasName")
                            msParam(i) = oTrend.Param
                            msFormat(i) = oTrend.Format
                            mfDispHigh(i) = If(oTrend.DisplayHigh, 100)
                            mfDispLow(i) = If(oTrend.DisplayLow, 0)
                            miDispColor(i) = Color.FromName(oTrend.Color)
                        End If
                    End If
                End If
            Next
            mbLoopChanged = True
            ' Paint parses the start and end boxes, so they must show the view just read.
            Call LabelTimeAxis()
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmTrend.ReadTrendConfig - " & ex.ToString)
        End Try
    End Sub

    Private Sub RefreshLoopButtons()
        For i As Integer = 0 To 7
            moLpBtn(i).Text = msLpNames(i)
            moLpBtn(i).BackColor = miDispColor(i)
            moLpBtn(i).FlatAppearance.MouseDownBackColor = miDispColor(i)
            moLpBtn(i).FlatAppearance.MouseOverBackColor = miDispColor(i)
        Next
    End Sub

    ''' <summary>
    ''' Sets up channel Index in the setup dialog and stores it as the view's Trend row TrendPOS
    ''' Index ("none" removes the row). A report view keeps the change in the window only.
    ''' </summary>
    Private Sub LpBtnClick(ByVal Index As Integer)
        Dim dlgSetup As New frmSetup
        Dim oRows() As DataRow
        Dim oTrend As DbSetup.Trend
        Dim sDB As String

        If mbReadOnly Or moLpTbl Is Nothing Then Exit Sub
        For Each oRow As DataRow In moLpTbl.Rows
            dlgSetup.AddLoopsItem(CStr(oRow.Item("AliasName")))
        Next
        dlgSetup.LoopName = msLpNames(Index)
        dlgSetup.Param = msParam(Index)
        dlgSetup.Color = miDispColor(Index)
        dlgSetup.Max = mfDispHigh(Index)
        dlgSetup.Min = mfDispLow(Index)
        dlgSetup.Format = msFormat(Index)
        dlgSetup.ShowDialog()
        If dlgSetup.Cancel Then
            dlgSetup.Dispose()
            Exit Sub
        End If

        msLpNames(Index) = dlgSetup.LoopName
        oRows = moLpTbl.Select("AliasName = '" & msLpNames(Index).Replace("'", "''") & "'")
        miLoopID(Index) = If(oRows.Length > 0, CInt(oRows(0).Item("LoopID")), -1)
        msParam(Index) = dlgSetup.Param
        miDispColor(Index) = dlgSetup.Color
        mfDispHigh(Index) = dlgSetup.Max
        mfDispLow(Index) = dlgSetup.Min
        msFormat(Index) = dlgSetup.Format
        dlgSetup.Dispose()
        mbLoopChanged = True

        If Not mbReportMode Then
            Try
                oTrend = New DbSetup.Trend
                oTrend.RecordID = miRecordID(Index)
                oTrend.TrendID = miTrendID
                oTrend.RecipeID = miRecipeID
                oTrend.TrendPOS = Index
                oTrend.TrendViewName = msViewName
                oTrend.LoopID = miLoopID(Index)
                oTrend.Param = msParam(Index)
                oTrend.Format = msFormat(Index)
                oTrend.DisplayHigh = mfDispHigh(Index)
                oTrend.DisplayLow = mfDispLow(Index)
                oTrend.StartTime = miViewStart
                oTrend.EndTime = miViewEnd
                oTrend.Color = miDispColor(Index).Name
                sDB = If(msDBType = "Batch", msDBName, "RecipeDatabase")
                If miLoopID(Index) < 0 Then
                    If miRecordID(Index) > 0 Then moDB.DeleteDb(oTrend, sDB, "Trend")
                ElseIf miRecordID(Index) > 0 Then
                    moDB.UpdateDb(oTrend, sDB, "Trend")
                Else
                    moDB.AddDb(oTrend, sDB, "Trend")
                End If
            Catch ex As Exception
                If moErrLog IsNot Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmTrend.LpBtnClick - " & ex.ToString)
            End Try
        End If
        ' Saves the view row too and reads the configuration back, with the new RecordIDs.
        SaveGraphSettingsToDB()
        RefreshLoopButtons()
        Refresh()
    End Sub

    ''' <summary>
    ''' The StartTime of the batch's last EFT row: elapsed time counts from there. Without a
    ''' database or an EFT row the current time stands in.
    ''' </summary>
    Private Function GetLastEFTReset() As DateTime
        Dim oTbl As New DataTable

        If moDB Is Nothing Then Return DateTime.Now
        Try
            moDB.GetDb(False, oTbl, msDBName, "EFT")
            Return CDate(oTbl.Rows(oTbl.Rows.Count - 1).Item("StartTime"))
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmTrend.GetLastEFTReset - " & ex.ToString)
            Return DateTime.Now
        End Try
    End Function

End Class
