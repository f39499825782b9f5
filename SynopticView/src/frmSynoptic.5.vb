Option Strict Off
Option Explicit On

Partial Public Class frmSynoptic
    Inherits System.Windows.Forms.Form

#Region "Constructors"
    ''' <summary>
    ''' New batch view: CurrStat is the batch's live status table, DefName the name offered on close.
    ''' </summary>
    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal SynopticID As Integer, _
                   ByVal CurrStat As DataTable, ByVal ErrLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal DefName As String)
        InitializeComponent()
        moStatus = CurrStat
        msViewName = DefName
        mbNewForm = True
        InitializeSynopticForm(DBName, DBType, SynopticID, ErrLog)
    End Sub

    ''' <summary>
    ''' Saved batch view.
    ''' </summary>
    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal SynopticID As Integer, _
                   ByVal CurrStat As DataTable, ByVal ErrLog As QuavovexEventLogger.QUAVOVEXEventLogger)
        InitializeComponent()
        moStatus = CurrStat
        InitializeSynopticForm(DBName, DBType, SynopticID, ErrLog)
    End Sub

    ''' <summary>
    ''' New recipe view: a recipe has no live values.
    ''' </summary>
    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal SynopticID As Integer, _
                   ByVal ErrLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal DefName As String)
        InitializeComponent()
        msViewName = DefName
        mbNewForm = True
        InitializeSynopticForm(DBName, DBType, SynopticID, ErrLog)
    End Sub

    ''' <summary>
    ''' Saved recipe view.
    ''' </summary>
    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal SynopticID As Integer, _
                   ByVal ErrLog As QuavovexEventLogger.QUAVOVEXEventLogger)
        InitializeComponent()
        InitializeSynopticForm(DBName, DBType, SynopticID, ErrLog)
    End Sub

    ''' <summary>
    ''' A recipe is found by its name in the recipe database; one already used in a batch opens
    ''' read-only. The layout itself is read on the first timer tick (mbReadCfg).
    ''' </summary>
    Private Sub InitializeSynopticForm(ByVal DBName As String, ByVal DBType As String, ByVal SynopticID As Integer, _
                                       ByVal ErrLog As QuavovexEventLogger.QUAVOVEXEventLogger)
        msDBName = DBName
        msDBType = DBType
        miSynopticID = SynopticID
        moErrLog = ErrLog
        moDB = New DbSetup.DatabaseSetup(moErrLog)
        colSynCtrl = New clsCtrlCollection(Me)
        colLines = New clsLineCollection(Me)
        colButtons = New Collection
        colButtons.Add(btnLpStat)
        colButtons.Add(btnPicture)
        colButtons.Add(btnLabel)
        colButtons.Add(btnVessel)
        colButtons.Add(btnPump)
        colButtons.Add(btnFilter)
        colButtons.Add(btnFlowCtrl)
        colButtons.Add(btnAddBtl)
        colButtons.Add(btnLine)
        If msDBType <> "Batch" Then
            miRecipeID = GetRecipeID()
            mbRecipeInUse = GetRecipeInUse()
            If mbRecipeInUse Then ReadOnlyMode = True
        End If
        SetFormTitle()
        mbReadCfg = True
    End Sub
#End Region

    Private Sub frmSynoptic_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        cmbColor.SelectedIndex = 0
        cmbWidth.SelectedIndex = 0
        cmbStyle.SelectedIndex = 0
        frmSynoptic_Resize(Me, e)
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Lines are drawn on the form itself, under the elements.
    ''' </summary>
    Private Sub frmSynoptic_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        For Each oLine As clsLine In colLines
            oLine.DrawNoDiag(e.Graphics)
        Next
    End Sub

    ''' <summary>
    ''' Start time of the last EFT row of the batch; now when there is none.
    ''' </summary>
    Private Function GetLastEFTReset() As DateTime
        Try
            Dim oTbl As New DataTable
            moDB.GetDb(False, oTbl, msDBName, "EFT")
            Dim oRow As DataRow = oTbl.Rows(oTbl.Rows.Count - 1)
            If IsDate(oRow("StartTime")) Then Return CDate(oRow("StartTime"))
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmSynoptic.GetLastEFTReset - " & ex.Message)
        End Try
        Return DateTime.Now
    End Function

#Region "Form mouse"
    Private Sub frmSynoptic_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        MouseDownHandler(e)
    End Sub

    Private Sub frmSynoptic_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        MouseMoveHandler(e)
    End Sub

    Private Sub frmSynoptic_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
        MouseUpHandler(e)
    End Sub

    ''' <summary>
    ''' A press on the form (or passed on from a transparent part of an element), in form
    ''' coordinates: starts a line in line mode, places the element of the checked tool button, or
    ''' selects the line under the point (within its width plus 3 pixels). A right press opens the
    ''' line menu over a line and the paste menu elsewhere.
    ''' </summary>
    Public Sub MouseDownHandler(ByVal e As MouseEventArgs)
        Dim oLine As clsLine
        Dim oHit As clsLine = Nothing

        If mbReadOnly Then Exit Sub
        If mbDrawLineChecked Then
            mbDrawing = True
            moLineStart = e.Location
            moLineStop = e.Location
            Exit Sub
        End If

        If mbToolButtonChecked And e.Button = MouseButtons.Left Then
            Dim oCtrl As SynElement = colSynCtrl.AddNewElement(msCtrlType)
            UnCheckAllButtons()
            Me.Cursor = Cursors.Arrow
            If oCtrl IsNot Nothing Then
                oCtrl.Left = e.X
                oCtrl.Top = e.Y
                SaveSynopticElementToDB(oCtrl)
                ResetSizeMode()
                SetSizeMode(oCtrl)
            End If
            Exit Sub
        End If

        For Each oLine In colLines
            If oLine.DistanceToPointNoDiag(e.Location) <= oLine.Width + 3 Then
                oHit = oLine
                Exit For
            End If
        Next
        If Not mbShift And Not (oHit IsNot Nothing AndAlso oHit.Selected) Then ResetSizeMode()
        If oHit IsNot Nothing Then
            oHit.Selected = True
            oHit.ShowSizers()
            If e.Button = MouseButtons.Right Then mnuLinePopup.Show(Me.PointToScreen(e.Location))
        ElseIf e.Button = MouseButtons.Right Then
            moPastePoint = e.Location
            mnuFormPopup.Show(Me.PointToScreen(e.Location))
        End If
    End Sub

    ''' <summary>
    ''' While a line is drawn, shows it as a gray rubber band and marks where it crosses elements.
    ''' </summary>
    Public Sub MouseMoveHandler(ByVal e As MouseEventArgs)
        If mbReadOnly Or Not (mbDrawLineChecked And mbDrawing) Then Exit Sub
        Dim oG As Graphics = Me.CreateGraphics()
        Dim oPen As New Pen(Me.BackColor)
        oG.DrawLine(oPen, moLineStart, moLineStop)
        oPen.Color = Color.Gray
        moLineStop = e.Location
        oG.DrawLine(oPen, moLineStart, moLineStop)
        oPen.Dispose()
        oG.Dispose()

        Dim loopseg As New LineSeg
        Dim ctrlseg As New LineSeg
        loopseg.X1 = moLineStart.X
        loopseg.Y1 = moLineStart.Y
        loopseg.X2 = moLineStop.X
        loopseg.Y2 = moLineStop.Y
        For Each oCtrl As SynElement In colSynCtrl
            ctrlseg.X1 = oCtrl.Left
            ctrlseg.Y1 = oCtrl.Top
            ctrlseg.X2 = oCtrl.Left + oCtrl.Width
            ctrlseg.Y2 = oCtrl.Top + oCtrl.Height
            Dim lseg As LineSeg = GetIntersectionRect(loopseg, ctrlseg)
            oCtrl.SetLinePos(lseg.X1, lseg.Y1, lseg.X2, lseg.Y2)
        Next
    End Sub

    ''' <summary>
    ''' Ends a line the same way a release over an element does.
    ''' </summary>
    Public Sub MouseUpHandler(ByVal e As MouseEventArgs)
        If mbDrawLineChecked And mbDrawing Then colSynCtrl_Control_MouseUp(Nothing, e)
    End Sub
#End Region

End Class
