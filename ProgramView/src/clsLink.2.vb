' Represents one connector between two points on the host program form, built either from two
' points or from a stored Program record. Drawing goes through the private Draw routine, which
' normalizes the segment direction, offsets it by the host's scroll position and can add a filled
' arrow head; DrawNoDiag first splits the link into a three-segment elbow. The distance functions
' repeat the same geometry for hit testing. Host must be set before sizers can show, because its
' setter creates the sizer control whose drag events this link re-raises with itself as sender.
Imports DbSetup
Imports System.Drawing.Drawing2D

Public Class clsLink
    Implements IDisposable

    'Link Class holds and displays a connector line
    'between two points, with an optional arrow head

    'Color of diagonals
    Private miColor As Color
    'Begining point of link
    Private moStart As Point
    'Ending point of link
    Private moStop As Point
    'Width of link
    Private miWidth As Integer = 2
    'Variable to hold whether this shape is selected
    Private mbSelected As Boolean = False

    ' used when saving the link to the database
    Private miRecordID As Integer = 0
    ''' <summary>
    ''' Filled from the record's first, second and third inputs in the record constructor; the link
    ''' itself only stores them.
    ''' </summary>
    Private miInputID As Integer = 0
    Private miOutputID As Integer = 0
    Private miOutIdx As Integer = 0

    ' used for sizer clsLinkCollection.controls on shape when link is selected
    Private WithEvents moSizer As clsSizerControl       'Sizer Clsass Module for resizing Links
    Private moHost As frmProgram            'Host Form
    ''' <summary>
    ''' Re-raised from the sizer's DragSizer with this link added as sender, so a collection can
    ''' tell which link is being dragged.
    ''' </summary>
    Public Event DragSizer(ByVal sender As clsLink, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single)
    Public Event DragSizerEnd(ByVal sender As clsLink, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single)


    Public Sub New(ByVal PStart As Point, ByVal PStop As Point)
        moStart.X = PStart.X
        moStart.Y = PStart.Y
        moStop.X = PStop.X
        moStop.Y = PStop.Y
        miColor = Color.Black
    End Sub

    ''' <summary>
    ''' Copies the endpoints from the record and converts its RecordID to Integer; a value that does
    ''' not fit throws from Convert.ToInt32.
    ''' </summary>
    Public Sub New(ByVal pr As Program)
        moStart.X = pr.X1
        moStart.Y = pr.Y1
        moStop.X = pr.X2
        moStop.Y = pr.Y2
        miRecordID = Convert.ToInt32(pr.RecordID)

        miInputID = pr.Input1.Value
        miOutputID = pr.Input2.Value
        miOutIdx = pr.Input3.Value

        miColor = Color.Black
    End Sub

    ''' <summary>
    ''' The setter casts to frmProgram, so any other form type throws InvalidCastException. Each
    ''' assignment also creates a new sizer control, which the sizer methods need before they do
    ''' anything.
    ''' </summary>
    Public Property Host() As Form
        Get
            Return moHost
        End Get
        Set(ByVal Value As Form)
            moHost = CType(Value, frmProgram)
            moSizer = New clsSizerControl(moHost)
        End Set
    End Property

    'Width Property
    Public Property Width() As Integer
        Get
            Return miWidth
        End Get
        Set(ByVal Value As Integer)
            miWidth = Value
        End Set
    End Property

    'Color Property
    Public Property Color() As Color
        Get
            Return miColor
        End Get
        Set(ByVal Value As Color)
            miColor = Value
        End Set
    End Property

    'Selected Property
    Public Property Selected() As Boolean
        Get
            Return mbSelected
        End Get
        Set(ByVal Value As Boolean)
            mbSelected = Value
        End Set
    End Property

    'PStart Property
    Public Property PStart() As Point
        Get
            Return moStart
        End Get
        Set(ByVal Value As Point)
            moStart = Value
        End Set
    End Property

    'PStop Property
    Public Property PStop() As Point
        Get
            Return moStop
        End Get
        Set(ByVal Value As Point)
            moStop = Value
        End Set
    End Property

    'Primary Key Property
    Public Property RecordID() As Integer
        Get
            Return miRecordID
        End Get
        Set(ByVal value As Integer)
            miRecordID = value
        End Set
    End Property

    'End to end from RecordID Property
    Public Property InputID() As Integer
        Get
            Return miInputID
        End Get
        Set(ByVal value As Integer)
            miInputID = value
        End Set
    End Property

    'End to end to RecordID Property
    Public Property OutputID() As Integer
        Get
            Return miOutputID
        End Get
        Set(ByVal value As Integer)
            miOutputID = value
        End Set
    End Property

    'which point to connect to on RecordID
    Public Property OutIndex() As Integer
        Get
            Return miOutIdx
        End Get
        Set(ByVal value As Integer)
            miOutIdx = value
        End Set
    End Property

    'Draw Diagonal Layout
    Public Sub DrawDiag(ByVal G As Graphics, ByVal Arrow As Boolean)

        Draw(G, moStart, moStop, Arrow)

    End Sub

    'Draw Non-Diagonal Layout
    Public Sub DrawNoDiag(ByVal G As Graphics, ByVal Arrow As Boolean)

        Dim tmpPnt1 As Point
        Dim tmpPnt2 As Point

        'Make sure start and end points are not the same
        If Not (moStart.X = moStop.X) And Not (moStart.Y = moStop.Y) Then

            ' Both corners share the midpoint X. For example, start (0,0) and stop (10,20) give a
            ' vertical leg from (5,0) to (5,20).
            tmpPnt1.X = (moStart.X + moStop.X) \ 2
            tmpPnt1.Y = moStart.Y
            tmpPnt2.X = (moStart.X + moStop.X) \ 2
            tmpPnt2.Y = moStop.Y

            Draw(G, tmpPnt1, tmpPnt2, False)

            ' Shifts the ends of the horizontal legs by one or two pixels for widths 2 to 4. In
            ' the example above with width 2, the first leg runs to (6,0) and the last starts at
            ' (4,20). Other widths get no shift.
            If miWidth = 2 Then
                tmpPnt1.X = tmpPnt1.X + 1
                tmpPnt2.X = tmpPnt2.X - 1
            ElseIf miWidth = 3 Then
                tmpPnt1.X = tmpPnt1.X + 2
                tmpPnt2.X = tmpPnt2.X - 1
            ElseIf miWidth = 4 Then
                tmpPnt1.X = tmpPnt1.X + 2
                tmpPnt2.X = tmpPnt2.X - 2
            End If

            Draw(G, moStart, tmpPnt1, False)
            ' Only the final leg carries the arrow, so the head sits at the stop point.
            Draw(G, tmpPnt2, moStop, Arrow)
        Else
            Draw(G, moStart, moStop, Arrow)
        End If

    End Sub

    'Draw Link function
    Private Sub Draw(ByVal G As Graphics, ByVal LStart As Point, ByVal LStop As Point, ByVal Arrow As Boolean)
        Dim tmpX As Single
        Dim tmpY As Single
        Dim Point1 As Point
        Dim Point2 As Point
        Dim Point3 As Point
        Dim Point4 As Point
        Dim Pen1 As Pen
        Dim Brush1 As SolidBrush
        Dim Cir As Single

        ' Calculate the direction of the line.
        tmpX = LStop.X - LStart.X
        tmpY = LStop.Y - LStart.Y

        If tmpX = 0 Then
            If tmpY > 0 Then
                tmpY = 1
            ElseIf tmpY < 0 Then
                tmpY = -1
            Else
                Exit Sub
            End If
        ElseIf Math.Abs(tmpY) >= Math.Abs(tmpX) Then
            If tmpY > 0 Then
                tmpX = tmpX / tmpY
                tmpY = 1
            Else
                tmpX = tmpX / tmpY * -1
                tmpY = -1
            End If
        Else
            If tmpX > 0 Then
                tmpY = tmpY / tmpX
                tmpX = 1
            Else
                tmpY = tmpY / tmpX * -1
                tmpX = -1
            End If
        End If

        ' Length of the scaled direction vector, used below to turn direction components into
        ' fixed pixel offsets for the arrow head.
        Cir = Math.Sqrt((CSng(tmpX * tmpX)) + (CSng(tmpY * tmpY)))

        'Draw line
        If mbSelected AndAlso (moHost Is Nothing OrElse Not miColor = moHost.BackColor) Then
            Pen1 = New Pen(Color.Red, CSng(miWidth))
        Else
            Pen1 = New Pen(miColor, CSng(miWidth))
        End If

        ' Screen points are the model points plus the host's scroll offset.
        If Not moHost Is Nothing Then
            Point2.X = LStart.X + moHost.ScrollPos.X
            Point2.Y = LStart.Y + moHost.ScrollPos.Y
            Point3.X = LStop.X + moHost.ScrollPos.X
            Point3.Y = LStop.Y + moHost.ScrollPos.Y
        End If

        If Arrow Then
            ' Fix truncates, so only a component of magnitude 1 pulls the line end back one pixel.
            ' With direction (1,0.5), the end moves back by (1,0), leaving the tip pixel for the
            ' arrow head.
            Point1.X = CInt(Point3.X - Fix(tmpX))
            Point1.Y = CInt(Point3.Y - Fix(tmpY))
            G.DrawLine(Pen1, Point2, Point1)
        Else
            G.DrawLine(Pen1, Point2, Point3)
        End If

        ' Draw the lips on the end.
        If Arrow Then
            Dim Path1 As GraphicsPath
            Path1 = New GraphicsPath()

            Point1.X = Point3.X
            Point1.Y = Point3.Y

            Point4.X = Point1.X
            Point4.Y = Point1.Y

            ' For even widths the tip becomes a one-pixel edge perpendicular to the line. Point4
            ' keeps one end of that edge and Point1 moves to the other, so the head is built from
            ' there.
            If miWidth = 2 Or miWidth = 4 Then
                Point1.X = Point3.X
                Point1.Y = Point3.Y
                If tmpY > 0 Then
                    Point2.X = Point1.X
                    Point1.X = CInt(Point1.X - Fix(tmpY))
                Else
                    Point2.X = CInt(Point1.X + Fix(tmpY))
                End If
                If tmpX > 0 Then
                    Point2.Y = CInt(Point1.Y - Fix(tmpX))
                Else
                    Point2.Y = Point1.Y
                    Point1.Y = CInt(Point1.Y + Fix(tmpX))
                End If

                Path1.AddLine(Point1, Point2)

                Point4.X = Point1.X
                Point4.Y = Point1.Y
                Point1.X = Point2.X
                Point1.Y = Point2.Y
            End If

            ' Steps back from the tip about 4.2 pixels (3·√2) along the direction rotated by 45
            ' degrees. For direction (1,0), width 1 and tip (100,50), this gives (97,47).
            Point2.X = CInt(Point1.X - Fix(3 * (tmpX - tmpY) / Cir))
            Point2.Y = CInt(Point1.Y - Fix(3 * (tmpX + tmpY) / Cir))

            Path1.AddLine(Point1, Point2)

            Point1.X = Point2.X
            Point1.Y = Point2.Y
            ' Crosses perpendicular to the line, 6 pixels for odd widths and 7.2 otherwise.
            ' Continuing the example gives (97,53), and the closing line back to Point4 completes
            ' the triangle (100,50), (97,47), (97,53).
            If miWidth = 1 Or miWidth = 3 Then
                Point2.X = CInt(Point1.X - Fix(6 * tmpY / Cir))
                Point2.Y = CInt(Point1.Y + Fix(6 * tmpX / Cir))
            Else
                Point2.X = CInt(Point1.X - Fix(7.2 * tmpY / Cir))
                Point2.Y = CInt(Point1.Y + Fix(7.2 * tmpX / Cir))
            End If
            Path1.AddLine(Point1, Point2)
            Path1.AddLine(Point2, Point4)

            ' The outline uses a 1-pixel pen so the head's shape does not change with the link
            ' width; the fill uses the link color even when the line is drawn red.
            Pen1.Width = 1
            G.DrawPath(Pen1, Path1)
            Brush1 = New SolidBrush(miColor)
            G.FillPath(Brush1, Path1)
            Brush1.Dispose()
            Path1.Dispose()
        End If

        Pen1.Dispose()

    End Sub

    'Calculate the distance to Start of line (Diagonal)
    Public Function DistanceToPointDiag(ByVal P As Point)
        Return DistanceToPoint(P, moStart, moStop)
    End Function

    'Calculate the distance to Start of line (Non-Diagonal)
    Public Function DistanceToPointNoDiag(ByVal P As Point)
        ' Measures against the same three elbow legs that DrawNoDiag draws, including the
        ' width-dependent shifts, and returns the smallest of the three distances.
        Dim tmp1 As Point
        Dim tmp2 As Point
        Dim D As Integer
        Dim D2 As Integer

        'make sure start and end points are not the same
        If Not (moStart.X = moStop.X) And Not (moStart.Y = moStop.Y) Then

            tmp1.X = (moStart.X + moStop.X) \ 2
            tmp1.Y = moStart.Y
            tmp2.X = (moStart.X + moStop.X) \ 2
            tmp2.Y = moStop.Y

            D = DistanceToPoint(P, tmp1, tmp2)

            If miWidth = 2 Then
                tmp1.X = tmp1.X + 1
                tmp2.X = tmp2.X - 1
            ElseIf miWidth = 3 Then
                tmp1.X = tmp1.X + 2
                tmp2.X = tmp2.X - 1
            ElseIf miWidth = 4 Then
                tmp1.X = tmp1.X + 2
                tmp2.X = tmp2.X - 2
            End If

            D2 = DistanceToPoint(P, moStart, tmp1)
            If D2 < D Then D = D2

            D2 = DistanceToPoint(P, tmp2, moStop)
            If D2 < D Then D = D2

        Else
            D = DistanceToPoint(P, moStart, moStop)
        End If

        Return D
    End Function

    'Calculate the distance from the point to a line segment
    Private Function DistanceToPoint(ByVal P As Point, ByVal LStart As Point, ByVal LStop As Point) As Integer
        Dim Length As Double
        Dim Along As Double
        Dim pos As Point

        'Find length of the line segment
        Length = LineLen(LStart, LStop)

        ' Segments shorter than one unit are treated as a single point, which also avoids dividing
        ' by a zero length below.
        If Length < 1 Then
            ' The segment is a point.
            Return CInt(LineLen(P, LStart))
        End If

        'Calculate projection of point P on the line
        'don't want error checking at this moment
        Along = (((P.X - LStart.X) * (LStop.X - LStart.X)) + ((P.Y - LStart.Y) * (LStop.Y - LStart.Y))) / (Length * Length)

        ' See if the closest point is an endpoint.
        If Along < 0.00001 Or Along > 1 Then
            ' Find the distance to the closest endpoint.
            Length = LineLen(P, LStart)
            Along = LineLen(P, LStop)
            If Length < Along Then
                Return CInt(Length)
            Else
                Return CInt(Along)
            End If
        End If

        ' Calculate the point on the line.
        pos.X = CInt(LStart.X + Along * (LStop.X - LStart.X))
        pos.Y = CInt(LStart.Y + Along * (LStop.Y - LStart.Y))

        Return CInt(LineLen(P, pos))
    End Function

    'Return The Line Length
    Private Function LineLen(ByVal P1 As Point, ByVal P2 As Point) As Double
        Dim dx1 As Double
        Dim dx2 As Double
        Dim dy1 As Double
        Dim dy2 As Double

        'Return the Length of the line
        dx1 = CDbl(P1.X)
        dx2 = CDbl(P2.X)
        dy1 = CDbl(P1.Y)
        dy2 = CDbl(P2.Y)

        Return Math.Sqrt(((dx2 - dx1) * (dx2 - dx1)) + ((dy2 - dy1) * (dy2 - dy1)))
    End Function

    'Show Sizers
    Public Sub ShowSizers()
        Dim tmpStart As Point
        Dim tmpStop As Point

        If Not (moSizer Is Nothing) Then
            If Not moHost Is Nothing Then
                tmpStart = New Point()
                tmpStop = New Point()
                tmpStart.X = moStart.X + moHost.ScrollPos.X
                tmpStart.Y = moStart.Y + moHost.ScrollPos.Y
                tmpStop.X = moStop.X + moHost.ScrollPos.X
                tmpStop.Y = moStop.Y + moHost.ScrollPos.Y
                'add sizers
                moSizer.ShowSizers(tmpStart, tmpStop)
            End If
        End If
    End Sub

    'Hide Sizers
    Public Sub HideSizers()
        'remove sizers from drawing area
        If Not (moSizer Is Nothing) Then
            moSizer.HideSizers()
        End If
    End Sub

    'Show Start Sizer
    Public Sub ShowStartSizer()
        Dim tmpStart As Point
        If Not (moSizer Is Nothing) Then
            If Not moHost Is Nothing Then
                tmpStart = New Point()
                tmpStart.X = moStart.X + moHost.ScrollPos.X
                tmpStart.Y = moStart.Y + moHost.ScrollPos.Y
                moSizer.ShowStartSizer(tmpStart)
            End If
        End If
    End Sub

    'Show End Sizer
    Public Sub ShowEndSizer()
        Dim tmpStart As Point
        If Not (moSizer Is Nothing) Then
            If Not moHost Is Nothing Then
                tmpStart = New Point()
                tmpStart.X = moStop.X + moHost.ScrollPos.X
                tmpStart.Y = moStop.Y + moHost.ScrollPos.Y
                'add sizers
                moSizer.ShowEndSizer(tmpStart)
            End If
        End If
    End Sub

    'Forward Event
    Private Sub moSizer_DragSizer(ByVal Index As Integer, ByVal X As Single, ByVal Y As Single) Handles moSizer.DragSizer
        RaiseEvent DragSizer(Me, Index, X, Y)
    End Sub

    ' pass dragsizerEnd to collection .. 
    Private Sub moSizer_ReleaseSizer(ByVal Index As Integer, ByVal X As Single, ByVal Y As Single) Handles moSizer.ReleaseSizer
        RaiseEvent DragSizerEnd(Me, Index, X, Y)
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If Not (Me.moStart = Nothing) Then
                Me.moStart = Nothing
            End If
            If Not (Me.moStop = Nothing) Then
                Me.moStop = Nothing
            End If
            If Not (Me.moSizer Is Nothing) Then
                Me.moSizer.Dispose()
                Me.moSizer = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region
End Class
