Imports System.Reflection
Imports DbSetup
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A batch database on the SQL Server stand-in, started two hours ago: loops 1 "Temp" and 2 "pH"
''' logged from 50 to 70 minutes (pH a second after Temp), and trend 1 with Temp PV on channel 0
''' (0 to 100, red), pH PV on channel 1 (0 to 14, blue), both axes, view 0 to 4 hours.
''' </summary>
Public Class BatchFixture
    Implements IDisposable

    Public ReadOnly Name As String = "TrendTest" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Public ReadOnly Log As New QuavovexEventLogger.QUAVOVEXEventLogger(IO.Path.Combine(IO.Path.GetTempPath(), "TrendViewTests.log"), "Error", True)
    Public ReadOnly Db As DatabaseSetup

    Public Sub New()
        Dim start As Date = Date.Now.AddHours(-2)
        Db = New DatabaseSetup(Log)
        Assert.Equal(SqlInformation.SqlExceptionType.Success, Db.CreateDb(Name, "Batch").SqlError)
        Db.AddDb(New Loops With {.LoopName = "TC1", .AliasName = "Temp"}, Name, "Loops")
        Db.AddDb(New Loops With {.LoopName = "PH1", .AliasName = "pH"}, Name, "Loops")
        Db.AddDb(New EFT With {.StartTime = start, .EndTime = New Date(1753, 1, 1)}, Name, "EFT")
        For s As Integer = 3000 To 4200 Step 60
            Db.AddDb(New DataLog With {.LoopID = 1, .Datetime = start.AddSeconds(s), .PV = 25, .SP = 37, .Output = 40}, Name, "DataLog")
            Db.AddDb(New DataLog With {.LoopID = 2, .Datetime = start.AddSeconds(s + 1), .PV = 10.5F, .SP = 7, .Output = 20}, Name, "DataLog")
        Next
        Db.AddDb(New Trend With {.TrendID = 1, .TrendPOS = 0, .TrendViewName = "Trend1", .LoopID = 1, .Param = "PV", .Format = "0.0", .DisplayHigh = 100, .DisplayLow = 0, .EndTime = 14400, .Color = "Red"}, Name, "Trend")
        Db.AddDb(New Trend With {.TrendID = 1, .TrendPOS = 1, .TrendViewName = "Trend1", .LoopID = 2, .Param = "PV", .Format = "0.00", .DisplayHigh = 14, .DisplayLow = 0, .EndTime = 14400, .Color = "Blue"}, Name, "Trend")
        Db.AddDb(New Trend With {.TrendID = 1, .TrendPOS = 8, .TrendViewName = "Trend1", .LoopID = 1, .Param = "True", .Format = "", .DisplayHigh = 10, .DisplayLow = 0, .EndTime = 14400, .Color = ""}, Name, "Trend")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Db.DatabaseDelete(Name)
    End Sub
End Class

Public Class TrendViewTests
    Implements IClassFixture(Of BatchFixture)

    Private ReadOnly mo As BatchFixture
    Private ReadOnly moStatus As New DataTable
    Private ReadOnly moGV As New GlobalVariables.GlobalVar With {.UserName = "tester"}

    Public Sub New(ByVal fixture As BatchFixture)
        mo = fixture
        mo.Db.CreateCurrentStatusDT(moStatus)
        moStatus.Rows.Add(1D, "Temp", 37, 26, 40, "Auto", "C", "Good", Date.Now)
    End Sub

    ''' <summary>Shows the view as BioCommand reopens a saved one and waits until it has read its Trend rows.</summary>
    Private Function Open(ByVal TrendID As Integer, ByVal Loop0 As String) As frmTrend
        Dim oForm As New frmTrend(mo.Name, "Batch", TrendID, moStatus, mo.Log, moGV)
        oForm.Show()
        WaitFor(Function() oForm.btnLp0.Text = Loop0)
        Return oForm
    End Function

    Private Shared Sub WaitFor(ByVal Condition As Func(Of Boolean))
        Dim dEnd As Date = Date.Now.AddSeconds(20)
        Do Until Condition() Or Date.Now > dEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(Condition())
    End Sub

    Private Shared Sub Raise(ByVal oCtrl As Control, ByVal sEvent As String, ByVal oArgs As EventArgs)
        GetType(Control).GetMethod(sEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oCtrl, New Object() {oArgs})
    End Sub

    ''' <summary>Answers the next dialog of type T that the view opens.</summary>
    Private Shared Function Answer(Of T As Form)(ByVal Fill As Action(Of T)) As Timer
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick, Sub()
                                    Dim oDlg As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                    If oDlg IsNot Nothing Then
                                        oTimer.Stop()
                                        Fill(oDlg)
                                    End If
                                End Sub
        oTimer.Start()
        Return oTimer
    End Function

    <Fact>
    Public Sub BatchViewPlotsDataLogRowsAtTheirElapsedTime()
        Dim oForm As frmTrend = Open(1, "Temp")
        Dim oNotice As ChildFormEventArgs = Nothing
        Dim oBmp As New Bitmap(oForm.picGraph.ClientSize.Width, oForm.picGraph.ClientSize.Height)
        Dim iW As Integer = oBmp.Width, iH As Integer = oBmp.Height
        Dim lRed As New List(Of Point), lBlue As New List(Of Point)

        Using oG As Graphics = Graphics.FromImage(oBmp)
            Raise(oForm.picGraph, "OnPaint", New PaintEventArgs(oG, New Rectangle(0, 0, iW, iH)))
        End Using
        For x As Integer = 0 To iW - 1
            For y As Integer = 0 To iH - 1
                If oBmp.GetPixel(x, y).ToArgb() = Color.Red.ToArgb() Then lRed.Add(New Point(x, y))
                If oBmp.GetPixel(x, y).ToArgb() = Color.Blue.ToArgb() Then lBlue.Add(New Point(x, y))
            Next
        Next
        ' Rows from 3000 to 4260 s of a 14400 s view lie between 21% and 30% of the width; Temp 25
        ' of 0..100 sits at 75% of the height, pH 10.5 of 0..14 at 25%.
        Assert.NotEmpty(lRed)
        Assert.NotEmpty(lBlue)
        Assert.All(lRed, Sub(p) Assert.InRange(p.X, iW * 0.2, iW * 0.31))
        Assert.All(lRed, Sub(p) Assert.InRange(p.Y, iH * 0.73, iH * 0.77))
        Assert.All(lBlue, Sub(p) Assert.InRange(p.X, iW * 0.2, iW * 0.31))
        Assert.All(lBlue, Sub(p) Assert.InRange(p.Y, iH * 0.23, iH * 0.27))

        AddHandler oForm.ParentNotify, Sub(s, e) oNotice = e
        oForm.Close()
        Assert.Equal(mo.Name, oNotice.BatchName)
    End Sub

    <Fact>
    Public Sub ZoomBoxNarrowerThanFourMinutesShowsFourMinutes()
        Dim oForm As frmTrend = Open(1, "Temp")
        Dim iX As Integer = oForm.picGraph.ClientSize.Width \ 2

        ' btnZoom loads ZoomCursor.Cur from Application.StartupPath, which is the test host's
        ' folder here, so zoom mode is switched on directly.
        GetType(frmTrend).GetField("mbZoomMode", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oForm, True)
        Raise(oForm.picGraph, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, iX, 50, 0))
        Raise(oForm.picGraph, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, iX + 2, 52, 0))
        Raise(oForm.picGraph, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, iX + 2, 52, 0))

        Assert.Equal("02:00", oForm.txtViewStart.Text)
        Assert.Equal("02:04", oForm.txtViewEnd.Text)
        oForm.Close()
    End Sub

    <Fact>
    Public Sub LoopSetUpOnANewViewIsSavedAndReadBack()
        Dim oForm As New frmTrend(mo.Name, "Batch", 2, moStatus, mo.Log, "Trend2", moGV)
        Dim arTrend As New ArrayList

        oForm.Show()
        WaitFor(Function() oForm.btnLp0.Text = "")
        ' The first configuration read saves the new view under its name.
        mo.Db.GetDb(arTrend, mo.Name, "Trend")
        Assert.Contains(arTrend.Cast(Of Trend)(), Function(t) t.TrendID = 2 And t.TrendPOS = 8 And t.TrendViewName = "Trend2")
        Answer(Of frmSetup)(Sub(d)
                                d.LoopName = "pH"
                                d.Param = "SP"
                                d.btnOK.PerformClick()
                            End Sub)
        oForm.btnLp0.PerformClick()
        oForm.Close()

        mo.Db.GetDb(arTrend, mo.Name, "Trend")
        Assert.Contains(arTrend.Cast(Of Trend)(), Function(t) t.TrendID = 2 And t.TrendPOS = 0 And t.LoopID = 2 And t.Param = "SP")
        Open(2, "pH").Close()
    End Sub

    <Fact>
    Public Sub UserEventIsLoggedWithTheLoopsValues()
        Dim oForm As frmTrend = Open(1, "Temp")
        Dim arEvents As New ArrayList
        Dim oLog As New DataTable

        Answer(Of frmEnterEv)(Sub(d)
                                  d.txtEvent.Text = "Feed started"
                                  d.btnOK.PerformClick()
                              End Sub)
        oForm.btnEvent.PerformClick()
        oForm.Close()

        mo.Db.GetDb(arEvents, mo.Name, "UserDefinedEventLog")
        Dim oEvent As UserDefinedEventLog = arEvents.Cast(Of UserDefinedEventLog)().Single(Function(e) e.Comments = "Feed started")
        Assert.Equal("tester", oEvent.UserName)
        mo.Db.GetDb(oLog, mo.Name, "DataLog")
        Assert.Single(oLog.Select("LoopID = 1 AND PV = 26"))
    End Sub
End Class
