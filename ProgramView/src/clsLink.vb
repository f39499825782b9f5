''' <summary>
''' Class to create and store diagonitis links
''' </summary>

Public Class clsLink
    Implements IDisposable
#Region "Class Variables"

    Private miColor As System.Drawing.Color
    Private moStart As System.Drawing.Point
    Private moStop As System.Drawing.Point
    Private miWidth As Integer = 2
    Private mbSelected As Boolean = False
    Private miRecordID As Integer = 0
    Private miInputID As Integer = 0
    Private miOutputID As Integer = 0
    Private miOutIdx As Integer = 0
    Private WithEvents moSizer As clsSizerControl
    Private moHost As frmProgram

#End Region
#Region "Class Events"

    Public Event DragSizer(ByVal sender As clsLink, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single)
    Public Event DragSizerEnd(ByVal sender As clsLink, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single)

#End Region
#Region "Constructor"

    Public Sub New(ByVal PStart As Point, ByVal PStop As Point)
        moStart.X = PStart.X
        moStart.Y = PStart.Y
        moStop.X = PStop.X
        moStop.Y = PStop.Y
        miColor = Color.Black

    End Sub
    ''' <summary>
    ''' Added to accomodate Loading from database.  Gotta track the input and output IDs
    ''' </summary>
    ''' <param name="pr"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal pr As DbSetup.Program)
        moStart.X = pr.X1
        moStart.Y = pr.Y1
        moStop.X = pr.X2
        moStop.Y = pr.Y2
        miRecordID = pr.RecordID
        miInputID = pr.Input1
        miOutputID = pr.Input2
        miOutIdx = pr.Input3
        miColor = Color.Black
    End Sub

#End Region
#Region "Properties"

    Public Property Host As Form
        Get
            Return moHost
        End Get
        Set(ByVal Value As Form)
            moHost = Value
            moSizer = New clsSizerControl(moHost)
        End Set
    End Property

    Public Property Width() As Integer
        Get
            Return miWidth
        End Get
        Set(ByVal Value As Integer)
            miWidth = Value
        End Set
    End Property

    Public Property Color() As System.Drawing.Color
        Get
            Return miColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            miColor = Value
        End Set
    End Property

    Public Property Selected() As Boolean
        Get
            Return mbSelected
        End Get
        Set(ByVal Value As Boolean)
            mbSelected = Value
        End Set
    End Property

    Public Property PStart() As System.Drawing.Point
        Get
            Return moStart

        End Get
        Set(ByVal Value As System.Drawing.Point)
            moStart = Value
        End Set

    End Property

    Public Property PStop() As System.Drawing.Point
        Get
            Return moStop
        End Get
        Set(ByVal Value As System.Drawing.Point)
            moStop = Value
        End Set
    End Property

    Public Property RecordID As Integer
        Get
            Return miRecordID
        End Get
        Set(value As Integer)
            miRecordID = value
        End Set
    End Property

    Public Property InputID As Integer
        Get
            Return miInputID
        End Get
        Set(value As Integer)
            miInputID = value
        End Set
    End Property
    Public Property OutputID As Integer
        Get
            Return miOutputID
        End Get
        Set(value As Integer)
            miOutputID = value
        End Set
    End Property
    Public Property OutIndex As Integer
        Get
            Return miOutIdx
        End Get
        Set(value As Integer)
            miOutIdx = value
        End Set
    End Property
#End Region

#Region "Methods"

    Public Sub DrawDiag(ByVal G As Graphics, ByVal Arrow As Boolean)

        Draw(G, moStart, moStop, Arrow)

    End Sub

    Public Sub DrawNoDiag(ByVal G As Graphics, ByVal Arrow As Boolean)

        Dim PA As New System.Drawing.Point
        Dim PB As New System.Drawing.Point

        '--------------------------------------------------------------------
        'if the two endpoints are not parallel with either of the axis, 
        'there should be a diagonal link. if the system exchange wants
        'the v-h link, then draw it, otherwise, ignore.
        '--------------------------------------------------------------------
        If Not (moStart.X = moStop.X) And Not (moStart.Y = moStop.Y) Then
            ' Worked example: start (10,20), stop (50,60) gives a vertical middle leg at X = 30
            ' from (30,20) to (30,60); the two horizontal legs then run from the start to PA and
            ' from PB to the stop, and only the last leg gets the arrow.
            PA.X = (moStart.X + moStop.X) \ 2
            PA.Y = moStart.Y
            PB.X = (moStart.X + moStop.X) \ 2
            PB.Y = moStop.Y
            Draw(G, PA, PB, False) 'middle line, no arrow

            ' Widths 2 to 4 move PA right and PB left by one or two pixels, so at width 2 the
            ' example legs become (10,20)-(31,20) and (29,60)-(50,60), reaching across the thick
            ' vertical leg; width 1 and any other width get no shift.
            If miWidth = 2 Then
                PA.X += 1
                PB.X -= 1
            ElseIf miWidth = 3 Then
                PA.X += 2
                PB.X -= 1
            ElseIf miWidth = 4 Then
                PA.X += 2
                PB.X -= 2
            End If
            Draw(G, moStart, PA, False) 'first connecting line, no arrow
            Draw(G, PB, moStop, Arrow) 'second connecting line, with arrow
        Else
            Draw(G, moStart, moStop, Arrow)
        End If

    End Sub

    ''' <summary>
    ''' LStart and LStop are in the link's own coordinates; the line is drawn at those points plus
    ''' the host's ScrollPos, with an optional filled arrowhead whose tip sits exactly on LStop.
    ''' </summary>
    Private Sub Draw(ByVal G As Graphics, ByVal LStart As Point,
                    ByVal LStop As Point, ByVal Arrow As Boolean)

        Dim P2 As New System.Drawing.Point
        Dim PA As New System.Drawing.Point
        Dim PB As New System.Drawing.Point
        Dim DX As Single = LStop.X - LStart.X
        Dim DY As Single = LStop.Y - LStart.Y
        Dim nLen As Single
        Dim BR As SolidBrush

        '--------------------------------------------------------------------
        'Clear arrow if Dx or Dy=0
        '--------------------------------------------------------------------
        If DX = 0 Then
            If DY > 0 Then
                DY = 1
            ElseIf DY < 0 Then
                DY = -1
            Else
                Exit Sub
            End If
        ElseIf Math.Abs(DY) >= Math.Abs(DX) Then
            If DY > 0 Then
                DX /= DY
                DY = 1
            Else
                DX = DX / DY * (-1)
                DY = -1
            End If
        Else
            If DX > 0 Then
                DY /= DX
                DX = 1
            Else
                DY = DY / DX * (-1)
                DX = -1
            End If
        End If

        '===========================================================
        'Line Sizes
        '============================================================
        nLen = CSng(Math.Sqrt(CDbl(DX * DX + DY * DY)))

        '-------------------------------------------------
        'Draws the line
        '-------------------------------------------------
        Dim objPen As Pen
        ' A link whose colour equals the host background is drawn in that colour even when
        ' selected, so selection never makes it visible against the form.
        If mbSelected AndAlso (moHost Is Nothing OrElse miColor <> moHost.BackColor) Then
            objPen = New Pen(Color.Red, miWidth)
        Else
            objPen = New Pen(miColor, miWidth)
        End If

        'Adjust the Link function for the scroll position of the parent form
        'the scroll position will be absolute, not an adder, so it is actually
        'subtracted off.
        If Not moHost Is Nothing Then
            PA.X = LStart.X + moHost.ScrollPos.X
            PA.Y = LStart.Y + moHost.ScrollPos.Y
            PB.X = LStop.X + moHost.ScrollPos.X
            PB.Y = LStop.Y + moHost.ScrollPos.Y
        End If
        ' With an arrow, the shaft stops one step short of the tip (Fix drops fractions, so 0.4
        ' becomes 0) and the arrowhead covers the gap.
        If Arrow Then
            P2.X = PB.X - Fix(DX)
            P2.Y = PB.Y - Fix(DY)
            G.DrawLine(objPen, PA, P2)
        Else
            G.DrawLine(objPen, PA, PB)
        End If

        '----------------------------------------------------
        'Draws the Arrows
        '----------------------------------------------------
        If Arrow Then

            Dim oPath2 As New System.Drawing.Drawing2D.GraphicsPath
            Dim P1 As System.Drawing.Point
            Dim P3 As System.Drawing.Point

            P1.X = PB.X
            P1.Y = PB.Y
            P3.X = P1.X
            P3.Y = P1.Y

            ' For widths 2 and 4 the tip is first widened into a short one-pixel edge beside PB,
            ' and P3 is kept as the corner the path closes back to; for widths 1 and 3 the path
            ' starts and closes at PB itself.
            If miWidth = 2 Or miWidth = 4 Then
                P1.X = PB.X
                P1.Y = PB.Y
                If DY > 0 Then
                    P2.X = P1.X
                    P1.X -= Fix(DY)
                Else
                    P2.X = P1.X + Fix(DY)
                End If

                If DX > 0 Then
                    P2.Y = P1.Y - Fix(DX)
                Else
                    P2.Y = P1.Y
                    P1.Y += Fix(DX)
                End If

                oPath2.AddLine(P1, P2)
                P3.X = P1.X
                P3.Y = P1.Y
                P1.X = P2.X
                P1.Y = P2.Y
            End If

            ' This edge runs back at 45 degrees from the step direction. Worked example, width 1,
            ' pointing right (DX = 1, DY = 0, nLen = 1): from PB it goes to PB + (-3,-3), then the
            ' next edge goes to PB + (-3,+3), and the last line closes back to PB, a triangle 3
            ' pixels long and 6 wide.
            P2.X = P1.X - Fix((DX - DY) * 3 / nLen)
            P2.Y = P1.Y - Fix((DX + DY) * 3 / nLen)
            oPath2.AddLine(P1, P2)
            P1.X = P2.X
            P1.Y = P2.Y

            ' The base of the head runs across the step direction: 6 pixels for odd widths, 7.2
            ' for widths 2, 4 and any other width.
            If miWidth = 1 Or miWidth = 3 Then
                P2.X = P1.X - Fix(6 * DY / nLen)
                P2.Y = P1.Y + Fix(6 * DX / nLen)
            Else
                P2.X = P1.X - Fix(7.2 * DY / nLen)
                P2.Y = P1.Y + Fix(7.2 * DX / nLen)
            End If
            oPath2.AddLine(P1, P2)
            oPath2.AddLine(P2, P3)
            ' The outline is stroked one pixel wide and then filled with the link colour, so the
            ' head keeps the same shape whatever the pen width.
            objPen.Width = 1
            G.DrawPath(objPen, oPath2)
            BR = New SolidBrush(miColor)
            G.FillPath(BR, oPath2)
            BR.Dispose()
            oPath2.Dispose()
        End If
        objPen.Dispose()

    End Sub

    ''' <summary>
    ''' Hit-tests the link as one straight segment, matching what DrawDiag draws.
    ''' </summary>
    Public Function DistanceToPointDiag(ByVal P As System.Drawing.Point)

        Return DistanceToPoint(P, moStart, moStop)

    End Function

    ''' <summary>
    ''' Hit-tests the same three legs that DrawNoDiag draws, including the width-dependent shifts,
    ''' and returns the smallest distance in pixels from P to any of them. Like DrawNoDiag, only an
    ''' axis-parallel link is treated as one segment.
    ''' </summary>
    Public Function DistanceToPointNoDiag(ByVal P As Point)

        Dim PA As New Point
        Dim PB As New Point
        Dim n1 As Integer
        Dim nMin As Integer

        If Not (moStart.X = moStop.X) And Not (moStart.Y = moStop.Y) Then
            PA.X = (moStart.X + moStop.X) \ 2
            PA.Y = moStart.Y
            PB.X = (moStart.X + moStop.X) \ 2
            PB.Y = moStop.Y
            nMin = DistanceToPoint(P, PA, PB)

            If miWidth = 2 Then
                PA.X = PA.X + 1
                PB.X = PB.X - 1
            ElseIf miWidth = 3 Then
                PA.X = PA.X + 2
                PB.X = PB.X - 1
            ElseIf miWidth = 4 Then
                PA.X = PA.X + 2
                PB.X = PB.X - 2
            End If

            n1 = DistanceToPoint(P, moStart, PA)
            If n1 < nMin Then nMin = n1

            n1 = DistanceToPoint(P, PB, moStop)
            If n1 < nMin Then nMin = n1
        Else
            nMin = DistanceToPoint(P, moStart, moStop)
        End If
        Return nMin

    End Function

    ''' <summary>
    ''' Returns the whole-pixel distance from P to the closest point of segment LStart-LStop. Points
    ''' are compared in link coordinates, with no scroll adjustment.
    ''' </summary>
    Private Function DistanceToPoint(ByVal P As System.Drawing.Point, ByVal LStart As System.Drawing.Point, ByVal LStop As System.Drawing.Point) As Integer

        Dim nLen As Double
        Dim U As Double
        Dim Intersection As New Point

        nLen = LineLen(LStart, LStop)

        ' With integer endpoints a length below 1 means the endpoints are equal, so the result is
        ' just the distance from P to that point.
        If nLen < 1 Then
            'too small, LStart = LStop
            Return CInt(LineLen(P, LStart))
        End If

        ' U is where P projects onto the line: 0 at LStart, 1 at LStop. Worked example: segment
        ' (0,0)-(10,0), P = (5,3) gives U = 50/100 = 0.5.
        U = ((P.X - LStart.X) * (LStop.X - LStart.X) + (P.Y - LStart.Y) * (LStop.Y - LStart.Y)) / (nLen * nLen)

        ' Outside the segment, the nearer endpoint wins; for P = (-4,3) on the segment above, U =
        ' -0.4, the distance to the start is 5, and the distance to the stop is about 14.3, so 5
        ' is returned.
        If U < 0.00001 Or U > 1 Then
            'closest to start or end point
            nLen = LineLen(P, LStart)
            U = LineLen(P, LStop)
            If nLen < U Then
                Return CInt(nLen)
            Else
                Return CInt(U)
            End If
        End If

        'closest point is inbetween start and end point
        Intersection.X = CInt(LStart.X + U * (LStop.X - LStart.X))
        Intersection.Y = CInt(LStart.Y + U * (LStop.Y - LStart.Y))
        Return CInt(LineLen(P, Intersection))

    End Function

    Private Function LineLen(ByVal P1 As Point, ByVal P2 As Point) As Double

        Dim X1 As Double = P1.X
        Dim Y1 As Double = P1.Y
        Dim X2 As Double = P2.X
        Dim Y2 As Double = P2.Y

        Return Math.Sqrt((X2 - X1) * (X2 - X1) + (Y2 - Y1) * (Y2 - Y1))

    End Function

    ''' <summary>
    ''' The sizer only exists once Host has been set, so before that this and the other Show methods
    ''' do nothing. Both ends are shown at link coordinates plus the host's ScrollPos, the same
    ''' shift Draw uses.
    ''' </summary>
    Public Sub ShowSizers()

        'ShowSizers takes in the Absolute Position of the link points from the parent form
        'also needs to adjust for scroll position of the parent form
        If Not moSizer Is Nothing Then
            If Not moHost Is Nothing Then
                Dim ptStart = New System.Drawing.Point
                Dim ptEnd = New System.Drawing.Point
                ptStart.X = moStart.X + moHost.ScrollPos.X
                ptStart.Y = moStart.Y + moHost.ScrollPos.Y
                ptEnd.X = moStop.X + moHost.ScrollPos.X
                ptEnd.Y = moStop.Y + moHost.ScrollPos.Y
                moSizer.ShowSizers(ptStart, ptEnd)
            End If
        End If

    End Sub

    Public Sub HideSizers()

        If Not moSizer Is Nothing Then
            moSizer.HideSizers()
        End If

    End Sub

    Public Sub ShowStartSizer()

        'ShowSizers takes in the Absolute Position of the link points from the parent form
        'also needs to adjust for scroll position of the parent form
        If Not moSizer Is Nothing Then
            If Not moHost Is Nothing Then
                Dim ptStart = New System.Drawing.Point
                ptStart.X = moStart.X + moHost.ScrollPos.X
                ptStart.Y = moStart.Y + moHost.ScrollPos.Y
                moSizer.ShowStartSizer(ptStart)
            End If
        End If

    End Sub

    Public Sub ShowEndSizer()

        'ShowSizers takes in the Absolute Position of the link points from the parent form
        'also needs to adjust for scroll position of the parent form
        If Not moSizer Is Nothing Then
            If Not moHost Is Nothing Then
                Dim ptEnd = New System.Drawing.Point
                ptEnd.X = moStop.X + moHost.ScrollPos.X
                ptEnd.Y = moStop.Y + moHost.ScrollPos.Y
                moSizer.ShowEndSizer(ptEnd)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Passes the sizer's drag on with this link as sender, so listeners can tell which link's end
    ''' moved.
    ''' </summary>
    Private Sub moSizer_DragSizer(ByVal Index As Integer, ByVal X As Single, ByVal Y As Single) Handles moSizer.DragSizer
        RaiseEvent DragSizer(Me, Index, X, Y)
    End Sub

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Resets both ends to the default point and disposes the sizer once; later calls skip this
        ' block because disposedValue is already set.
        If Not Me.disposedValue Then
            If disposing Then
            End If

            If Not (moStart = Nothing) Then
                moStart = Nothing
            End If
            If Not (moStop = Nothing) Then
                moStop = Nothing
            End If
            If (Not moSizer Is Nothing) Then
                moSizer.Dispose()
                moSizer = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub


    'Dispose sub that incorporates the new GC method
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


    ''' <summary>
    ''' A released sizer is reported as DragSizerEnd, again with this link as sender.
    ''' </summary>
    Private Sub moSizer_ReleaseSizer(ByVal Index As Integer) Handles moSizer.ReleaseSizer
        RaiseEvent DragSizerEnd(Me, Index, 0, 0)
    End Sub

#End Region
#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls
#End Region
End Class
