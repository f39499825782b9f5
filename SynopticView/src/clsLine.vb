Imports System.Drawing.Drawing2D

''' <summary>
''' Defines a Line starting at PStart and ending at PStop.
''' The colour, drawing width, and end-style can be defined.
''' If an end-style is defined the line is considered to be an arrow
''' The arrow points at PStop.
''' Call DrawDiag to draw a diagonal line from PStart to PStop
''' Call DrawNoDiag to draw PStart to PStop by Rectangular lines
''' Call DistanceToPointDiag to get the closest distance from point P
''' to this line for a diagonally drawn line
''' Call DistanceToPointNoDiag to get the closest distance from point P
''' to this line for a line that has no daigonal segments
''' </summary>
''' <remarks>The arrow's head is a triangle. tangent to the end point.
''' Remember to destroy objects when finished with them.</remarks>
Public Class clsLine
    Implements IDisposable

#Region " Constructors"

    ''' <summary>
    ''' Creates a new line from PStart to PStop
    ''' with default width 1 and colour black, with no end style.
    ''' </summary>
    ''' <param name="PStart">Line Start Point</param>
    ''' <param name="PStop">Line Stop Point</param>
    ''' <remarks>Constructs an instance of class clsLine</remarks>
    Public Sub New(ByVal PStart As Point, ByVal PStop As Point)

        moStart.X = PStart.X
        moStart.Y = PStart.Y
        moStop.X = PStop.X
        moStop.Y = PStop.Y
        miColor = Color.Black
        miWidth = 1
        miEndStyle = LineEndStyle.None

    End Sub

    ''' <summary>
    ''' Creates a new line from PStart to PStop
    ''' with user-defined width and default colour black, with no end style.
    ''' </summary>
    ''' <param name="PStart">Line Start Point</param>
    ''' <param name="PStop">Line Stop Point</param>
    ''' <param name="Width">Line Width (pixels)</param>
    ''' <remarks>Constructs an instance of class clsLine</remarks>
    Public Sub New(ByVal PStart As Point, ByVal PStop As Point, ByVal Width As Int32)

        moStart.X = PStart.X
        moStart.Y = PStart.Y
        moStop.X = PStop.X
        moStop.Y = PStop.Y
        miColor = Color.Black
        miWidth = Width
        miEndStyle = LineEndStyle.None

    End Sub


    ''' <summary>
    ''' Creates a new line from PStart to PStop
    ''' with user-defined width and colour, with no end style.
    ''' </summary>
    ''' <param name="PStart">Line Start Point</param>
    ''' <param name="PStop">Line Stop Point</param>
    ''' <param name="Width">Line Width (pixels)</param>
    ''' <param name="Color">Line Color</param>
    ''' <remarks>Constructs an instance of class clsLine</remarks>
    Public Sub New(ByVal PStart As Point, ByVal PStop As Point, ByVal Width As Int32, ByVal Color As Color)

        moStart.X = PStart.X
        moStart.Y = PStart.Y
        moStop.X = PStop.X
        moStop.Y = PStop.Y
        miColor = Color
        miWidth = Width
        miEndStyle = LineEndStyle.None

    End Sub


    ''' <summary>
    ''' Creates a new line from PStart to PStop
    ''' with user-defined width, colour and end-style.
    ''' </summary>
    ''' <param name="PStart">Line Start Point</param>
    ''' <param name="PStop">Line Stop Point</param>
    ''' <param name="Width">Line Width (pixels)</param>
    ''' <param name="Color">Line Color</param>
    ''' <param name="EndStyle">Defines line end appearance,
    ''' i.e None, Arrow, Dot</param>
    ''' <remarks>Constructs an instance of class clsLine</remarks>
    Public Sub New(ByVal PStart As Point, _
                   ByVal PStop As Point, _
                   ByVal Width As Int32, _
                   ByVal Color As Color, _
                   ByVal EndStyle As LineEndStyle)

        moStart.X = PStart.X
        moStart.Y = PStart.Y
        moStop.X = PStop.X
        moStop.Y = PStop.Y
        miColor = Color
        miWidth = Width
        miEndStyle = EndStyle

    End Sub

#End Region   'Constructors, Event Delegates

    Public Enum LineEndStyle
        None = 0
        Arrow = 1
        Dot = 2
    End Enum

    ''' <summary>
    ''' Only the two end sizers are shown, centred on PStart and PStop, and brought to front so
    ''' other controls on the host do not cover them. Positions are taken at the time of the call,
    ''' so call again after the ends move.
    ''' </summary>
    Public Sub ShowSizers()
        If moSizer IsNot Nothing Then
            moSizer.ShowSizers(moStart, moStop)
            moSizer.SizersToFront()
        End If
    End Sub

    Public Sub HideSizers()
        If moSizer IsNot Nothing Then
            moSizer.HideSizers()
        End If
    End Sub

    Public Event DragSizer(ByVal sender As clsLine, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single)
    Public Event DragSizerEnd(ByVal sender As clsLine)

#Region " Properties"

    Public Property Host() As Form
        Get
            Return (moHost)
        End Get
        Set(ByVal moForm As Form)
            moHost = moForm
            If moSizer IsNot Nothing Then moSizer.Dispose()
            ' Each time Host is set, a new set of sizer boxes is created on that form. Until Host
            ' is set, ShowSizers and HideSizers do nothing.
            moSizer = New clsSizerControl(moHost)
        End Set
    End Property

    Public Property Width() As Int32
        Get
            Return (miWidth)
        End Get
        Set(ByVal value As Int32)
            miWidth = value
        End Set
    End Property

    Public Property Color() As Color
        Get
            Return (miColor)
        End Get
        Set(ByVal value As Color)
            miColor = value
        End Set
    End Property

    Public Property EndStyle() As LineEndStyle
        Get
            Return (miEndStyle)
        End Get
        Set(ByVal value As LineEndStyle)
            miEndStyle = value
        End Set
    End Property

    Public Property Selected() As Boolean
        Get
            Return (mbSelected)
        End Get
        Set(ByVal Value As Boolean)
            mbSelected = Value
        End Set
    End Property

    ''' <summary>Line Start Point</summary>
    ''' <value>Point PStart</value>
    ''' <remarks></remarks>
    Public Property PStart() As Point
        Get
            Return moStart
        End Get
        Set(ByVal Value As Point)
            moStart = Value
        End Set
    End Property

    ''' <summary>Line Stop Point</summary>
    ''' <value>Point PStop</value>
    ''' <remarks></remarks>
    Public Property PStop() As Point
        Get
            Return moStop
        End Get
        Set(ByVal Value As Point)
            moStop = Value
        End Set
    End Property

    ''' <summary>ID Line (Database Record ID)</summary>
    ''' <value>Record ID</value>
    ''' <remarks></remarks>
    Public Property RecordID() As Int32
        Get
            ' Reads -1 until a record ID is assigned.
            Return (miRecordID)
        End Get
        Set(ByVal Value As Int32)
            miRecordID = Value
        End Set
    End Property
#End Region   'Properties

#Region "Member Variables"
    ''' <summary>Line Colour</summary>
    ''' <remarks></remarks>
    Private miColor As Color

    ''' <summary>Line start point on Host Form</summary>
    ''' <remarks></remarks>
    Private moStart As Point

    ''' <summary>Line end point on Host Form</summary>
    ''' <remarks></remarks>
    Private moStop As Point

    ''' <summary>Line drawing pen width</summary>
    ''' <remarks></remarks>
    Private miWidth As Int32

    ''' <summary>Line end style, None, Arrow, Dot</summary>
    ''' <remarks></remarks>
    Private miEndStyle As LineEndStyle


    ''' <summary>Is line selected (affects drawing appearance)</summary>
    ''' <remarks></remarks>
    Private mbSelected As Boolean = False


    ''' <summary>ID Line (Database Record ID)</summary>
    ''' <remarks></remarks>
    Private miRecordID As Int32 = -1


    'Sizer Control used to drag and size line
    Private WithEvents moSizer As clsSizerControl


    'Host Form upon which line is drawn (sizing may extend beyond visible area)
    Private moHost As Form

#End Region 'Member Variables

    ''' <summary>
    ''' Draw à diagonal line from PStart to PStop
    ''' </summary>
    ''' <param name="G">Graphic Surface to draw upon</param>
    ''' <remarks></remarks>
    Public Sub DrawDiag(ByVal G As Graphics)
        Draw(G, moStart, moStop, miEndStyle)
    End Sub

    ''' <summary>
    ''' Draw line avoiding diagonals (i.e. Move/Draw)
    ''' from PStart to PStop
    ''' </summary>
    ''' <param name="G">Graphic Surface to draw upon</param>
    ''' <remarks></remarks>
    Public Sub DrawNoDiag(ByVal G As Graphics)
        Dim pms, pms1 As Point
        ' When the ends differ in both X and Y, the line is drawn as three pieces: horizontal at
        ' PStart.Y to the middle X, vertical there, then horizontal at PStop.Y. Example: (10,20)
        ' to (50,80) gives a vertical piece at X=30 from Y=20 to Y=80.
        If moStart.X <> moStop.X And moStart.Y <> moStop.Y Then
            pms.X = (moStart.X + moStop.X) \ 2
            pms.Y = moStart.Y
            pms1.X = (moStart.X + moStop.X) \ 2
            pms1.Y = moStop.Y
            Draw(G, pms, pms1, LineEndStyle.None)
            ' For pen widths 2 to 4, the inner ends of the horizontal pieces are moved by a pixel
            ' or two into the thick vertical piece. The shift is always +X on the first piece and
            ' -X on the last, whichever way the line runs. Other widths get no shift.
            ' DistanceToPointNoDiag repeats these offsets and must stay in step.
            If miWidth = 2 Then
                pms.X = pms.X + 1
                pms1.X = pms1.X - 1
            ElseIf miWidth = 3 Then
                pms.X = pms.X + 2
                pms1.X = pms1.X - 1
            ElseIf miWidth = 4 Then
                pms.X = pms.X + 2
                pms1.X = pms1.X - 2
            End If
            Draw(G, moStart, pms, LineEndStyle.None)
            ' Only the last piece carries the end style, so an arrow or dot lands at PStop.
            Draw(G, pms1, moStop, miEndStyle)
        Else
            ' Horizontal, vertical or zero-length lines need no corner and are drawn as one piece.
            Draw(G, moStart, moStop, miEndStyle)
        End If
    End Sub


    ''' <summary>
    ''' Draws à line on Host Form
    ''' from LStart to LStop
    ''' </summary>
    ''' <param name="G">Graphic Surface to draw upon</param>
    ''' <param name="LStart">Start Point of Line</param>
    ''' <param name="LStop">End Point of Line</param>
    ''' <param name="Style">A defined LineEndStyle, i.e. None, Arrow, Dot</param>
    ''' <remarks>Draws à line on Host Form</remarks>
    Private Sub Draw(ByVal G As Graphics, _
                     ByVal LStart As Point, _
                     ByVal LStop As Point, _
                     ByVal Style As LineEndStyle)

        Dim segl As Single, costh As Single, sinth As Single
        Dim dots As Point, dote As Point, pms As Point

        ' costh and sinth start as the raw X and Y deltas. They are then scaled so the larger one
        ' becomes exactly +1 or -1, and both keep their signs. Example: delta (30,-10) gives costh
        ' 1 and sinth -0.333.
        costh = LStop.X - LStart.X
        sinth = LStop.Y - LStart.Y

        If costh = 0 Then
            If sinth > 0 Then
                sinth = 1
            ElseIf sinth < 0 Then
                sinth = -1
            Else
                ' Start and stop are the same point, so nothing is drawn and no pen is created.
                Exit Sub ' get out if no line
            End If

        ElseIf Math.Abs(sinth) >= Math.Abs(costh) Then
            If sinth > 0 Then
                costh = costh / sinth
                sinth = 1
            Else
                costh = costh / sinth * -1
                sinth = -1
            End If

        Else
            If costh > 0 Then
                sinth = sinth / costh
                costh = 1
            Else
                sinth = sinth / costh * -1
                costh = -1
            End If
        End If

        ' segl is the length of the scaled direction, between 1 and about 1.414. Dividing costh
        ' and sinth by it gives a unit direction, so the head offsets below are in pixels along
        ' and across the line.
        segl = Math.Sqrt(costh * costh + sinth * sinth)

        'draws the line with correct end-thickness
        Dim mPen As New Pen(miColor, CType(miWidth, Single))
        If Style = LineEndStyle.Arrow Then
            ' do move/draw till head
            dote.X = LStop.X - Fix(costh)
            dote.Y = LStop.Y - Fix(sinth)
            G.DrawLine(mPen, LStart, dote)
        Else
            G.DrawLine(mPen, LStart, LStop)
        End If

        'If an end-style is defined get outline to fill
        If Style = LineEndStyle.Arrow Then
            ' get an arrow head drawn in at end
            Dim MyPath As New GraphicsPath
            ' dots are for fill-path to start from dots (anti-clockwise)

            dots.X = LStop.X
            dots.Y = LStop.Y

            ' pms holds the first corner of the head outline, and the path is closed back to it at
            ' the end.
            pms.X = dots.X
            pms.Y = dots.Y

            ' For pen widths 2 and 4, the tip is made two pixels wide. A one-pixel edge is added
            ' across the line at LStop, and the head is built from the far end of that edge.
            ' Example: a rightward line with tip (x,y) gets the edge (x,y)-(x,y-1).
            If miWidth = 2 Or miWidth = 4 Then
                ' do double-shift
                dots.X = LStop.X
                dots.Y = LStop.Y
                If sinth > 0 Then
                    dote.X = dots.X      '     /\
                    '       / /
                    dots.X = dots.X - Fix(sinth) '      / /
                Else
                    dote.X = dots.X + Fix(sinth)
                End If
                '    \/
                '  \
                If costh > 0 Then
                    dote.Y = dots.Y - Fix(costh)
                Else
                    dote.Y = dots.Y
                    dots.Y = dots.Y + Fix(costh)
                End If
                '  \
                MyPath.AddLine(dots, dote)
                pms.X = dots.X
                pms.Y = dots.Y
                dots.X = dote.X
                dots.Y = dote.Y
            End If
            '  /
            '  \
            dote.X = dots.X - Fix(3 * (costh - sinth) / segl)
            dote.Y = dots.Y - Fix(3 * (costh + sinth) / segl)
            MyPath.AddLine(dots, dote)

            ' go to fill centre-point (anti-clockwise)
            dots.X = dote.X         ' for fill-path
            dots.Y = dote.Y
            ' This is the base of the head, drawn across the line. It is 6 pixels for widths 1 and
            ' 3, and Fix(7.2)=7 for every other width. Example continued: (x-3,y-3) to (x-3,y+3),
            ' then back to the tip closes the triangle.
            If miWidth = 1 Or miWidth = 3 Then
                dote.X = dots.X - Fix(6 * sinth / segl)
                dote.Y = dots.Y + Fix(6 * costh / segl)
            Else
                dote.X = _
                    dots.X - Fix(4.8 * 3 / 2 * sinth / segl)   ' head is like deltoid
                dote.Y = _
                    dots.Y + Fix(4.8 * 3 / 2 * costh / segl)
            End If

            MyPath.AddLine(dots, dote)
            MyPath.AddLine(dote, pms)

            ' do filling
            mPen.Width = 1
            G.DrawPath(mPen, MyPath)
            Dim SolidBrush As New SolidBrush(miColor)
            G.FillPath(SolidBrush, MyPath)
            SolidBrush.Dispose()
            MyPath.Dispose()
        End If
        If Style = LineEndStyle.Dot Then
            ' get a ball drawn in at end
            If miWidth = 2 Then
                dots.X = 4
                dots.Y = 7
            ElseIf miWidth = 3 Then
                dots.X = 4
                dots.Y = 8
            ElseIf miWidth = 4 Then
                dots.X = 5
                dots.Y = 9
            Else
                dots.X = 3
                dots.Y = 7
            End If
            Dim SolidBrush As New SolidBrush(miColor)
            G.FillEllipse(SolidBrush, LStop.X - dots.X, LStop.Y - dots.X, dots.Y, dots.Y)
            SolidBrush.Dispose()
        End If

        mPen.Dispose()
    End Sub

    ''' <summary>
    ''' Finds the closest distance from point P
    ''' to slanted line segment
    ''' </summary>
    ''' <param name="P">Point P</param>
    ''' <returns>Distance from Point to Line (pixels)</returns>
    ''' <remarks></remarks>
    Public Function DistanceToPointDiag(ByVal P As Point)

        DistanceToPointDiag = _
          DistanceToPoint(P, moStart, moStop)

    End Function

    ''' <summary>
    ''' Finds the closest distance from point P
    ''' to Move/Draw style line (i.e. no diagonals)
    ''' </summary>
    ''' <param name="P">Point P</param>
    ''' <returns>Distance from Point to Line (pixels)</returns>
    ''' <remarks></remarks>
    Public Function DistanceToPointNoDiag(ByVal P As Point)

        Dim pms, pms1 As Point
        Dim K, I As Int32

        ' This mirrors the three pieces and width offsets of DrawNoDiag, so picking matches what
        ' is drawn. The result is the smallest distance to any piece.
        If moStart.X <> moStop.X And moStart.Y <> moStop.Y Then
            pms.X = (moStart.X + moStop.X) \ 2
            pms.Y = moStart.Y
            pms1.X = (moStart.X + moStop.X) \ 2
            pms1.Y = moStop.Y
            K = DistanceToPoint(P, pms, pms1)
            If miWidth = 2 Then
                pms.X = pms.X + 1
                pms1.X = pms1.X - 1
            ElseIf miWidth = 3 Then
                pms.X = pms.X + 2
                pms1.X = pms1.X - 1
            ElseIf miWidth = 4 Then
                pms.X = pms.X + 2
                pms1.X = pms1.X - 2
            End If
            I = DistanceToPoint(P, moStart, pms)
            If I < K Then K = I
            I = DistanceToPoint(P, pms1, moStop)
            If I < K Then K = I
        Else
            K = DistanceToPoint(P, moStart, moStop)
        End If
        Return K

    End Function


    ''' <summary>
    ''' Returns the closest distance from the point P
    ''' to the line segment between points LStart and LStop.
    ''' It is used primarily by DistanceToPointDiag and DistanceToPointNoDiag.
    ''' </summary>
    ''' <param name="P">Point on Host Form (Form is a Drawing Surface)</param>
    ''' <param name="LStart">Line Start Point on Drawing Surface</param>
    ''' <param name="LStop">Line Stop  Point on Drawing Surface</param>
    ''' <returns>Distance from Point to Line (pixels)</returns>
    ''' <remarks></remarks>
    Private Function DistanceToPoint(ByVal P As Point, _
                                     ByVal LStart As Point, _
                                     ByVal LStop As Point) As Integer

        Dim Ll As Double
        Dim t As Double
        Dim D As Point

        ' Point coordinates are integers, so a length below 1 means both ends are the same point
        ' and the distance is to that point alone.
        Ll = LineLen(LStart, LStop)              'I if & only if both points are same
        If Ll < 1 Then
            DistanceToPoint = CType(LineLen(P, LStart), Int32)
        Else
            ' t is the projection of P-LStart onto the segment as a fraction of its length: 0 at
            ' LStart, 1 at LStop.
            t = ((P.X - LStart.X) * (LStop.X - LStart.X) + _
                (P.Y - LStart.Y) * (LStop.Y - LStart.Y))
            t = t / (Ll * Ll)   'I if & only if line vector V to end is projection of P-LStart,
            ' If the foot point falls before the start or past the end, the nearest point is an
            ' end, so the smaller end distance is used. Example: segment (0,0)-(10,0) with P
            ' (-3,4) gives t -0.3, end distances 5 and about 13.6, result 5.
            If t < 0.00001 Or t > 1 Then           '   in or out
                Ll = LineLen(P, LStart)              ' to start-end vector
                t = LineLen(P, LStop)
                If Ll < t Then
                    ' is DistanceToPoint(P,LStart)
                    DistanceToPoint = CType(Ll, Int32)
                Else
                    ' is DistanceToPoint(P,LStop)
                    DistanceToPoint = CType(t, Int32)
                End If
            Else
                ' When the foot point is inside the segment, the distance is measured to it.
                ' Example: segment (0,0)-(10,0) with P (4,3) gives t 0.4, foot (4,0), result 3.
                ' The foot is rounded to whole pixels first, so the result can be off by a
                ' fraction of a pixel.
                D.X = CType(LStart.X + t * (LStop.X - LStart.X), Int32)
                D.Y = CType(LStart.Y + t * (LStop.Y - LStart.Y), Int32)
                DistanceToPoint = CType(LineLen(P, D), Int32)
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the Length of line between
    ''' two points passed as arguments
    ''' </summary>
    ''' <param name="P1">First Point (Start Point)</param>
    ''' <param name="P2">Second Point (Stop Point)</param>
    ''' <returns>Line Length (Pixels)</returns>
    ''' <remarks></remarks>
    Private Function LineLen(ByVal P1 As Point, ByVal P2 As Point) As Double
        Dim X1, X2 As Double
        Dim Y1, Y2 As Double

        ' Coordinates are copied into Double before subtracting and squaring, so large deltas
        ' cannot overflow Int32.
        X1 = P1.X
        Y1 = P1.Y
        X2 = P2.X
        Y2 = P2.Y
        Return (Math.Sqrt((X2 - X1) * (X2 - X1) + (Y2 - Y1) * (Y2 - Y1)))
    End Function

    Private Sub moSizer_DragSizer(ByVal Index As Integer, _
                                  ByVal X As Single, _
                                  ByVal Y As Single) Handles moSizer.DragSizer
        ' This adds the line as sender, so a collection of many lines knows which one is dragged.
        ' Index is the sizer number (0 at PStart, 7 at PStop), and X, Y are relative to that sizer
        ' box.
        RaiseEvent DragSizer(Me, Index, X, Y)
    End Sub

    'IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' Points are structures, so assigning Nothing resets them to (0,0). After disposal,
            ' PStart and PStop read as the origin.
            If moStart <> Nothing Then moStart = Nothing
            If moStop <> Nothing Then moStop = Nothing
            ' Disposing the sizer removes its boxes from the host form.
            If moSizer IsNot Nothing Then
                moSizer.Dispose()
                moSizer = Nothing
            End If
        End If
        ' This is set outside the check, so later calls do nothing more.
        Me.disposedValue = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Private Sub moSizer_ReleaseSizer(ByVal Index As Integer) Handles moSizer.ReleaseSizer
        ' The sizer index is dropped here, so handlers get only the line.
        RaiseEvent DragSizerEnd(Me)
    End Sub

    ' To detect redundant calls
    Private disposedValue As Boolean = False

End Class
