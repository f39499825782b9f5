Imports System.Threading
Imports DbSetup
Imports SynopticView
Imports Xunit

''' <summary>
''' The synoptic view as MainForm opens it for a running batch, against the SQL Server stand-in
''' (stubs/SqlServer) on an X display. Each test works in a batch database of its own.
''' </summary>
Public Class FrmSynopticTests
    Implements IDisposable

    Private Shared ReadOnly Log As New QuavovexEventLogger.QUAVOVEXEventLogger(IO.Path.Combine(IO.Path.GetTempPath(), "SynopticView.Tests.log"), "SynopticView.Tests", True)
    Private ReadOnly moDB As New DatabaseSetup(Log)
    Private msDB As String

    Private Function NewBatch(ByVal EndTime As Date) As String
        msDB = "SynTest" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Assert.Equal(SqlInformation.SqlExceptionType.Success, moDB.CreateDb(msDB, "Batch").SqlError)
        moDB.AddDb(New EFT With {.StartTime = Now.AddHours(-1), .EndTime = EndTime}, msDB, "EFT")
        Return msDB
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If msDB IsNot Nothing Then moDB.DatabaseDelete(msDB)
    End Sub

    Private Function Rows(ByVal DBName As String) As DataTable
        Dim dt As New DataTable
        moDB.GetDb(dt, DBName, "Synoptic")
        Return dt
    End Function

    Private Shared Sub WaitFor(ByVal Done As Func(Of Boolean))
        Dim tEnd As Date = Now.AddSeconds(15)
        While Not Done() And Now < tEnd
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Opens view 1 of the batch and waits until its layout has been read (the EFT clock runs after it).
    ''' </summary>
    Private Shared Function Open(ByVal DBName As String, ByVal CurrStat As DataTable) As frmSynoptic
        Dim frm As New frmSynoptic(DBName, "Batch", 1, CurrStat, Log)
        frm.Show()
        WaitFor(Function() frm.lblEFT.Text <> "EFT:")
        Return frm
    End Function

    Private Shared Function Click(ByVal X As Integer, ByVal Y As Integer) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)
    End Function

    <Fact>
    Public Sub PlacedElementAndDrawnLineAreSavedAndLoadBack()
        Dim sDB As String = NewBatch(CDate("1/1/1753"))
        Dim frm As frmSynoptic = Open(sDB, Nothing)
        frm.btnPump.PerformClick()
        frm.MouseDownHandler(Click(120, 80))
        frm.btnLine.PerformClick()
        frm.MouseDownHandler(Click(300, 300))
        frm.MouseMoveHandler(Click(400, 350))
        frm.MouseUpHandler(Click(400, 350))
        frm.Close()

        Dim dt As DataTable = Rows(sDB)
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal(1, dt.Select("Element = 'SynPump' AND X1 = 120 AND Y1 = 80 AND Color = 'Black' AND SynopticID = 1").Length)
        Assert.Equal(1, dt.Select("Element = 'Line' AND X1 = 300 AND Y1 = 300 AND X2 = 400 AND Y2 = 350").Length)

        frm = Open(sDB, Nothing)
        Assert.Equal(New Point(120, 80), frm.Controls.OfType(Of synPump)().Single().Location)
        ' A click on the loaded line selects it and shows its end sizer at the start point.
        frm.MouseDownHandler(Click(300, 300))
        Assert.True(frm.Controls.OfType(Of PictureBox)().Any(Function(p) p.Visible AndAlso p.Location = New Point(298, 298)))
        frm.Close()
    End Sub

    ''' <summary>
    ''' The live status row of each element's loop reaches it, also after a row with no mode or units.
    ''' </summary>
    <Fact>
    Public Sub LiveStatusRowsReachTheirElements()
        Dim sDB As String = NewBatch(CDate("1/1/1753"))
        For Each iLoop As Integer In {1, 2}
            moDB.AddDb(New Synoptic With {.SynopticID = 1, .SynopticViewName = "V", .Element = "LoopStatus", .LoopID = iLoop, .Param = "PV", .Format = "0.0",
                                          .X1 = 100 * iLoop, .Y1 = 50, .X2 = 90, .Y2 = 60, .DisplayHigh = 100, .DisplayLow = 0, .Color = "Black", .UserName = ""}, sDB, "Synoptic")
        Next
        Dim stat As New DataTable
        moDB.CreateCurrentStatusDT(stat)
        stat.Rows.Add(1D, "TEMP", 37, 37.5, 12, DBNull.Value, DBNull.Value)
        stat.Rows.Add(2D, "pH", 7, 7.1, 50, "AUTO", "pH")

        Dim frm As frmSynoptic = Open(sDB, stat)
        Dim oElems() As SynElement = frm.Controls.OfType(Of SynElement)().OrderBy(Function(c) c.Left).ToArray()
        WaitFor(Function() oElems(1).PV <> 0)
        Assert.Equal(37.5!, oElems(0).PV)
        Assert.Equal(7.1!, oElems(1).PV)
        Assert.Equal("AUTO", oElems(1).Mode)
        frm.Close()
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectedElementsRow()
        Dim sDB As String = NewBatch(CDate("1/1/1753"))
        Dim frm As frmSynoptic = Open(sDB, Nothing)
        frm.btnVessel.PerformClick()
        frm.MouseDownHandler(Click(50, 50))
        Assert.Equal(1, Rows(sDB).Rows.Count)
        frm.mnuDeleteCtrl.PerformClick()
        Assert.Equal(0, Rows(sDB).Rows.Count)
        Assert.Empty(frm.Controls.OfType(Of SynElement)())
        frm.Close()
    End Sub

    ''' <summary>
    ''' An element with no format is copied and pasted with its position, size and colour.
    ''' </summary>
    <Fact>
    Public Sub PastedElementWithAnEmptyFieldKeepsItsPlace()
        Dim sDB As String = NewBatch(CDate("1/1/1753"))
        moDB.AddDb(New Synoptic With {.SynopticID = 1, .SynopticViewName = "V", .Element = "SynVessel", .Param = "PV", .Format = "",
                                      .X1 = 150, .Y1 = 60, .X2 = 100, .Y2 = 120, .DisplayHigh = 100, .DisplayLow = 0, .Color = "Blue", .UserName = ""}, sDB, "Synoptic")
        Dim frm As frmSynoptic = Open(sDB, Nothing)
        frm.Controls.OfType(Of synVessel)().Single().Selected = True
        frm.mnuCopy.PerformClick()
        frm.btnPaste.PerformClick()
        Dim oVessels() As synVessel = frm.Controls.OfType(Of synVessel)().ToArray()
        Assert.Equal(2, oVessels.Length)
        Assert.Equal(oVessels(0).Bounds, oVessels(1).Bounds)
        frm.Close()

        Assert.Equal(2, Rows(sDB).Select("Element = 'SynVessel' AND X1 = 150 AND Y1 = 60 AND X2 = 100 AND Y2 = 120 AND Color = 'Blue'").Length)
    End Sub

    ''' <summary>
    ''' A press on the last pixel of a pump's picture, which is wider than its bitmap, is taken.
    ''' </summary>
    <Fact>
    Public Sub PressAtThePictureEdgeOfAnElementIsTaken()
        Dim frm As frmSynoptic = Open(NewBatch(CDate("1/1/1753")), Nothing)
        frm.btnPump.PerformClick()
        frm.MouseDownHandler(Click(120, 80))
        Dim oPic As PictureBox = frm.Controls.OfType(Of synPump)().Single().Controls.OfType(Of PictureBox)().Single()
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oPic, New Object() {Click(oPic.Width - 1, oPic.Height - 1)})
        frm.Close()
    End Sub

    <Fact>
    Public Sub EndedBatchStaysReadOnly()
        Dim frm As frmSynoptic = Open(NewBatch(Now), Nothing)
        Assert.Equal("EFT:  Batch Ended", frm.lblEFT.Text)
        frm.ReadOnlyMode = False
        Assert.True(frm.ReadOnlyMode)
        Assert.EndsWith("(ReadOnly)", frm.Text)
        frm.Close()
    End Sub

End Class
