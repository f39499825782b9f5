Imports System.Reflection
Imports Xunit

''' <summary>
''' The program window as BioCommand opens it for a batch (MainForm.2.vb), driven through its toolbar
''' and mouse handlers, against the SQL Server stand-in (stubs/SqlServer), which must be listening for
''' .\SQLExpress. Each test works in its own batch database, dropped afterwards.
''' </summary>
Public Class ProgramViewTests
    Implements IDisposable

    Private ReadOnly moLog As New QuavovexEventLogger.QUAVOVEXEventLogger(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName()), "Error", False)
    Private ReadOnly moDB As New DbSetup.DatabaseSetup(moLog)
    Private ReadOnly msBatch As String = "PV " & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private ReadOnly moForms As New List(Of ProgramView.frmProgram)

    Public Sub New()
        Assert.Equal(DbSetup.SqlInformation.SqlExceptionType.Success, moDB.CreateDb(msBatch, "Batch").SqlError)
        ' A running batch: started an hour ago, no end time yet.
        moDB.AddDb(New DbSetup.EFT With {.StartTime = Now.AddHours(-1), .EndTime = New Date(1753, 1, 1)}, msBatch, "EFT")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In moForms
            f.Dispose()
        Next
        moDB.DatabaseBatchDelete(msBatch)
    End Sub

    Private Function Open(ByVal ProgramID As Integer) As ProgramView.frmProgram
        Dim gv As New GlobalVariables.GlobalVar
        Dim f As New ProgramView.frmProgram(msBatch, "Batch", ProgramID, moLog, "Program " & ProgramID, gv)
        moForms.Add(f)
        f.Show()
        ' The first Timer1 tick reads the program.
        Dim until As Date = Now.AddSeconds(3)
        Do While CBool(Field(f, "mbReadCfg")) And Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return f
    End Function

    Private Shared Function Field(ByVal o As Object, ByVal Name As String) As Object
        Return GetType(ProgramView.frmProgram).GetField(Name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(o)
    End Function

    Private Shared Function Blocks(ByVal f As ProgramView.frmProgram) As List(Of ProgramView.ProgControl)
        Dim col As ProgramView.clsPBlkCollection = Field(f, "_colProgCtrl")
        Return col.Items.ToList()
    End Function

    Private Shared Function Links(ByVal f As ProgramView.frmProgram) As ProgramView.clsLinkCollection
        Return Field(f, "_colLinks")
    End Function

    Private Shared Sub Mouse(ByVal f As Form, ByVal Name As String, ByVal X As Integer, ByVal Y As Integer)
        GetType(Control).GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)})
    End Sub

    ''' <summary>Toolbar button, then a press and a short drag on the canvas, as a user places a block.</summary>
    Private Shared Function Place(ByVal f As ProgramView.frmProgram, ByVal Button As String, ByVal X As Integer, ByVal Y As Integer) As ProgramView.ProgControl
        Dim before As Integer = Blocks(f).Count
        CType(Field(f, "_" & Button), ToolStripButton).PerformClick()
        Mouse(f, "OnMouseMove", X, Y)
        Mouse(f, "OnMouseDown", X, Y)
        Mouse(f, "OnMouseMove", X + 20, Y + 20)
        Mouse(f, "OnMouseUp", X + 20, Y + 20)
        Assert.Equal(before + 1, Blocks(f).Count)
        Return Blocks(f).Last()
    End Function

    ''' <summary>The link tool, then a drag from the output of one block to input Index of another.</summary>
    Private Shared Sub Link(ByVal f As ProgramView.frmProgram, ByVal Src As ProgramView.ProgControl, ByVal Dst As ProgramView.ProgControl, ByVal Index As Integer)
        CType(Field(f, "_btnLink"), ToolStripButton).PerformClick()
        Mouse(f, "OnMouseDown", Src.Left + CInt(Src.OutX), Src.Top + CInt(Src.OutY))
        Mouse(f, "OnMouseUp", Dst.Left + CInt(Dst(Index)), Dst.Top + CInt(Dst.InY(Index)))
    End Sub

    Private Function Rows() As DataTable
        Dim dt As New DataTable
        moDB.GetDb(False, dt, msBatch, "Program")
        Return dt
    End Function

    <Fact>
    Public Sub PlacedAndLinkedBlocksAreSavedAndLoadBack()
        Dim f = Open(1)
        Dim inp = Place(f, "btnInp", 40, 80)
        Dim sp = Place(f, "btnSP", 300, 80)
        Link(f, inp, sp, 0)

        Dim lnk = Rows().Select("Element = 'Link'")
        Assert.Single(lnk)
        Assert.Equal(inp.RecordID, CInt(lnk(0)("Input1")))
        Assert.Equal(sp.RecordID, CInt(lnk(0)("Input2")))
        Assert.Equal(CInt(lnk(0)("RecordID")), CInt(Rows().Select("Element = 'SetPt'")(0)("Input1")))

        Dim g = Open(1)
        Assert.Equal({"Input", "SetPt"}, Blocks(g).Select(Function(b) b.Element).OrderBy(Function(s) s).ToArray())
        Dim loaded As ProgramView.clsLink = Links(g)(CInt(lnk(0)("RecordID")))
        Assert.Equal(inp.RecordID, loaded.InputID)
        Assert.Equal(sp.RecordID, loaded.OutputID)
    End Sub

    <Fact>
    Public Sub AnOutputBlockWithoutItsInputIsFlagged()
        Dim f = Open(2)
        Dim sp = Place(f, "btnSP", 300, 80)
        Assert.True(sp.InpWarning)
        Assert.False(sp.SyntaxOK)

        Link(f, Place(f, "btnInp", 40, 80), sp, 0)
        Assert.False(sp.InpWarning)
    End Sub

    <Fact>
    Public Sub ALinkBackIntoItsOwnChainIsCircular()
        Dim f = Open(3)
        Dim a = Place(f, "btnAdd", 40, 80)
        Dim b = Place(f, "btnAdd", 300, 80)
        Link(f, a, b, 0)
        Dim circular = GetType(ProgramView.frmProgram).GetMethod("IsCircularReference", BindingFlags.Instance Or BindingFlags.NonPublic)
        Assert.True(CBool(circular.Invoke(f, {a, b.RecordID})))
        Assert.False(CBool(circular.Invoke(f, {b, a.RecordID})))
    End Sub

    <Fact>
    Public Sub RunAllSetsActiveOnTheOutputBlocksOnly()
        Dim f = Open(4)
        Place(f, "btnInp", 40, 80)
        Place(f, "btnSP", 300, 80)
        CType(Field(f, "_mnuRunAll"), ToolStripMenuItem).PerformClick()
        Assert.True(CBool(Rows().Select("Element = 'SetPt'")(0)("Active")))
        Assert.False(CBool(Rows().Select("Element = 'Input'")(0)("Active")))
    End Sub

    <Fact>
    Public Sub NamingAUserLoopAddsALoopsRow()
        Dim f = Open(5)
        Dim notices As New List(Of String)
        AddHandler f.ParentNotify, Sub(s, e) notices.Add(e.Text & "/" & e.BatchName)
        Dim usr = Place(f, "btnUsr", 40, 80)
        usr.Selected = True
        CType(usr.Controls("txtA"), TextBox).Text = "Feed"
        usr.Selected = False

        Dim loops As New DataTable
        moDB.GetDb(False, loops, msBatch, "Loops")
        Dim row = loops.Select("AliasName = 'Feed'")
        Assert.Single(row)
        Assert.True(IsDBNull(row(0)("EquipmentID")))
        Assert.Equal(CInt(row(0)("LoopID")), CInt(usr.LoopID1))
        Assert.Contains("Loops Table Changed/" & msBatch, notices)
    End Sub

    <Fact>
    Public Sub TwoLooseLinkEndsAtOneInputJoinOnlyOneLink()
        ' Where input 0 of a SetPt block placed at (300, 80) lies, measured in another view.
        Dim probe = Place(Open(7), "btnSP", 300, 80)
        Dim x As Integer = probe.Left + CInt(probe(0))
        Dim y As Integer = probe.Top + CInt(probe.InY(0))

        Dim f = Open(6)
        Dim a = Place(f, "btnInp", 40, 80)
        Dim b = Place(f, "btnInp", 40, 200)
        ' Two links drawn from the two inputs to the same empty point stay loose there.
        CType(Field(f, "_btnLink"), ToolStripButton).PerformClick()
        For Each src In {a, b}
            Mouse(f, "OnMouseDown", src.Left + CInt(src.OutX), src.Top + CInt(src.OutY))
            Mouse(f, "OnMouseUp", x, y)
        Next
        Assert.Equal(2, Links(f).Items.Where(Function(l) l.OutputID = 0).Count())

        ' The block placed there takes one of them into its free input; the other stays loose.
        Dim sp = Place(f, "btnSP", 300, 80)
        Dim joined = Rows().Select("Element = 'Link' AND Input2 = " & sp.RecordID)
        Assert.Single(joined)
        Assert.Equal(CInt(joined(0)("RecordID")), CInt(Rows().Select("RecordID = " & sp.RecordID)(0)("Input1")))
    End Sub

    <Fact>
    Public Sub AViewWhoseBatchCannotBeReadOpensAndPaints()
        ' No database of this name exists, so the form's first read of the Program table fails.
        Dim f As New ProgramView.frmProgram(msBatch & " gone", "Batch", 1, moLog, "Program 1", New GlobalVariables.GlobalVar)
        moForms.Add(f)
        f.Show()
        Application.DoEvents()
        Using g = f.CreateGraphics()
            GetType(Control).GetMethod("OnPaint", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {New PaintEventArgs(g, f.ClientRectangle)})
        End Using
        Assert.Empty(Blocks(f))
    End Sub
End Class
