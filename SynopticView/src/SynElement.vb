Public Class SynElement

#Region "Constructors"
    ''' <summary>
    ''' An X of -1 marks a line cache as empty. OnPaint only draws a line whose start and stop X are
    ''' both &gt;= 0, so all four points start out invalid.
    ''' </summary>
    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Now force the draw-line caches to be invalid
        L1Start.X = -1
        L1Start.Y = 0
        L1Stop.X = -1
        L1Stop.Y = 0
        L2Start.X = -1
        L2Start.Y = 0
        L2Stop.X = -1
        L2Stop.Y = 0

        'Add any initialization after the InitializeComponent() call.
    End Sub
#End Region

#Region "Private data"
    Protected msLpName, msLabel, msMode, msUnits As String
    Protected mfPV, mfSP, mfOU As Single
    Protected msParam As String = "PV"
    Protected msFormat As String = "0.0"
    Protected mfDispHigh As Single = 100
    Protected mfDispLow As Single = 0
    Protected miColor As Color = System.Drawing.Color.Black
    Protected msCtrlName As String = "base"
    Protected mbSelected As Boolean = CBool("False")
    Protected mbSizersOn As Boolean = False
    Protected miRecordID As Integer = -1 ' New records have record ID of -1 (never saved to db yet)
    Protected miLoopID As Integer = -1 ' New linear instruments won't have a measure location assigned
    Protected moHost As frmSynoptic = Nothing
    Protected moPicture As PictureBox = Nothing
    Protected moBkClr As Color
    Protected mbTransparent As Boolean = False
    Protected mbMouseCapture As Boolean = False
    ' Structures defining lines to be drawn in current and last positions
    ' Each element will place the last-position values in L1 and the new
    ' line in L2.
    Protected L1Start, L1Stop, L2Start, L2Stop As Point
#End Region

#Region "SynElement Events"
    Protected WithEvents moSizers As clsSizerControl 'shared sizer control
    Public Event DragSizer(ByVal sender As SynElement, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single)
    Public Event DragSizerEnd(ByVal sender As SynElement)
#End Region

#Region "Class Properties"
    ''' <summary>
    ''' Each assignment builds a new sizer control for the given host. ShowSizers, HideSizers and
    ''' the DragSizer events do nothing until Host is set. The value is stored in a frmSynoptic
    ''' field, so a form of any other type fails the conversion at run time.
    ''' </summary>
    Public Property Host() As Windows.Forms.Form
        Get
            Host = moHost
        End Get
        Set(ByVal Value As Windows.Forms.Form)
            moHost = Value
            If moSizers IsNot Nothing Then moSizers.Dispose()
            moSizers = New clsSizerControl(moHost)
        End Set
    End Property
    Public Overridable ReadOnly Property CustomPropertyDialog() As Boolean
        Get
            ' the overloaded element should override this property and return True if it
            ' wants to support a custom property dlg to appear when the user clicks the
            ' custom properties button on the properties page
            CustomPropertyDialog = False
        End Get
    End Property
    Public ReadOnly Property Sizers() As clsSizerControl
        Get
            Sizers = moSizers
        End Get
    End Property
    Public Property Selected() As Boolean
        Get
            Selected = mbSelected
        End Get
        Set(ByVal Value As Boolean)
            mbSelected = Value
        End Set
    End Property
    Public ReadOnly Property SizersOn() As Boolean
        Get
            SizersOn = mbSizersOn
        End Get
    End Property

    Public Overridable ReadOnly Property CtrlName() As String
        Get
            CtrlName = msCtrlName
        End Get
    End Property

    Public Overridable Property LpName() As String
        Get
            LpName = msLpName
        End Get
        Set(ByVal Value As String)
            msLpName = Value
        End Set
    End Property
    Public Overridable Property Param() As String
        Get
            Param = msParam
        End Get
        Set(ByVal Value As String)
            msParam = Value
        End Set
    End Property
    Public Overridable Property DispFormat() As String
        Get
            DispFormat = msFormat
        End Get
        Set(ByVal Value As String)
            msFormat = Value
        End Set
    End Property
    Public Overridable Property DispHigh() As Single
        Get
            DispHigh = mfDispHigh
        End Get
        Set(ByVal Value As Single)
            mfDispHigh = Value
        End Set
    End Property
    Public Overridable Property DispLow() As Single
        Get
            DispLow = mfDispLow
        End Get
        Set(ByVal Value As Single)
            mfDispLow = Value
        End Set
    End Property
    Public Overridable Property Color() As System.Drawing.Color
        Get
            Color = miColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            miColor = Value
        End Set
    End Property
    Public Overridable Property Label() As String
        Get
            Label = msLabel
        End Get
        Set(ByVal Value As String)
            msLabel = Value
        End Set
    End Property
    Public Overridable Property CtrlMode() As String
        Get
            CtrlMode = msMode
        End Get
        Set(ByVal Value As String)
            msMode = Value
        End Set
    End Property
    Public Overridable Property PV() As Single
        Get
            PV = mfPV
        End Get
        Set(ByVal Value As Single)
            mfPV = Value
        End Set
    End Property
    Public Overridable Property SP() As Single
        Get
            SP = mfSP
        End Get
        Set(ByVal Value As Single)
            mfSP = Value
        End Set
    End Property
    Public Overridable Property OU() As Single
        Get
            OU = mfOU
        End Get
        Set(ByVal Value As Single)
            mfOU = Value
        End Set
    End Property
    ''' <summary>
    ''' Mode and CtrlMode share msMode, so setting either one changes both.
    ''' </summary>
    Public Overridable Property Mode() As String
        Get
            Mode = msMode
        End Get
        Set(ByVal Value As String)
            msMode = Value
        End Set
    End Property
    Public Overridable Property Units() As String
        Get
            Units = msUnits
        End Get
        Set(ByVal Value As String)
            msUnits = Value
        End Set
    End Property
    Public Overridable Property RecordID() As Integer
        Get
            RecordID = miRecordID
        End Get
        Set(ByVal Value As Integer)
            miRecordID = Value
        End Set
    End Property
    Public Overridable Property LoopID() As Integer
        Get
            LoopID = miLoopID
        End Get
        Set(ByVal Value As Integer)
            miLoopID = Value
        End Set
    End Property
#End Region

#Region "SynElement methods"
    ''' <summary>
    ''' SizersOn only changes while a sizer control exists; without a host it stays as it was.
    ''' </summary>
    Public Sub ShowSizers()
        ' Tell the Synoptic View form to display sizers for this element
        If Not moSizers Is Nothing Then
            mbSizersOn = True
            moSizers.ShowSizers(Me)
        End If
    End Sub
    Public Sub HideSizers()
        ' Tell the Synoptic VIew form to remove sizes for this element
        If Not moSizers Is Nothing Then
            mbSizersOn = False
            moSizers.HideSizers()
        End If
    End Sub

    Public Sub MoveToFront()
        ' Displays the sizers on top of other controls if sizers displayed and display
        ' this element on the top.

        If Not moSizers Is Nothing Then
            moSizers.SizersToFront()
        End If
        Me.BringToFront()
    End Sub

    Public Sub MoveToBack()
        ' Displays the sizers on top of other controls if sizers displayed and displays
        ' this element at the bottom.

        If Not moSizers Is Nothing Then
            moSizers.SizersToBack()
        End If
        Me.SendToBack()
    End Sub

    Public Overridable Sub UpdateElement()
        ' elements which are associated with a lp and param should override UpdateElement to
        ' update the PV, SP, OU, Mode, Units or Label
    End Sub
    Public Overridable Sub DoCustomPropertyDialog()
        ' the element can be notified to pop its custom property dialog
        ' override this function if you need to utilize a custom property dialog
    End Sub
    ''' <summary>
    ''' Re-raised with this element as sender so the handler knows which element's sizer moved.
    ''' </summary>
    Private Sub moSizers_DragSizer(ByVal Index As Integer, ByVal X As Single, ByVal Y As Single) Handles moSizers.DragSizer
        RaiseEvent DragSizer(Me, Index, X, Y)
    End Sub
    Private Sub moSizers_ReleaseSizer(ByVal Index As Integer) Handles moSizers.ReleaseSizer
        RaiseEvent DragSizerEnd(Me)
    End Sub
    ''' <summary>
    ''' Clicks on a background-coloured pixel of a transparent picture pass through to the host
    ''' form, as if the element were not there.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        Dim oBmp As Bitmap
        Dim iMouseX, iMouseY As Integer
        Dim oPt As Color
        If mbTransparent And Not moPicture Is Nothing Then
            oBmp = New Bitmap(moPicture.Image)
            iMouseX = moPicture.Width
            iMouseY = moPicture.Height
            ' Only points inside the picture box area are tested; others take the normal path.
            If e.X < iMouseX And e.Y < iMouseY Then
                ' Scale from the stretched picture box to bitmap pixels, e.g. a 53x80 box showing
                ' a 106x160 bitmap maps a click at (10, 20) to pixel (20, 40).
                iMouseX = e.X * oBmp.Width \ iMouseX
                iMouseY = e.Y * oBmp.Height \ iMouseY
                oPt = oBmp.GetPixel(iMouseX, iMouseY)
                oBmp.Dispose()
                ' Capture is set so the matching moves and release also go to the host.
                If oPt.Equals(moBkClr) Then
                    ' Adding Left and Top turns element coordinates into coordinates of this
                    ' control's parent.
                    Dim myNewMouseArgs As New MouseEventArgs(e.Button, 1, e.X + Me.Left, e.Y + Me.Top, e.Delta)
                    moHost.MouseDownHandler(myNewMouseArgs)
                    mbMouseCapture = True
                    Exit Sub
                End If
            Else
                oBmp.Dispose()
            End If
        End If

        MyBase.OnMouseDown(e)
    End Sub
    ''' <summary>
    ''' While a forwarded press is captured, moves go to the host instead of this control's
    ''' handlers.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)

        If mbTransparent And mbMouseCapture Then
            Dim myNewMouseArgs As New MouseEventArgs(e.Button, 1, e.X + Me.Left, e.Y + Me.Top, e.Delta)
            moHost.MouseMoveHandler(myNewMouseArgs)
        Else
            MyBase.OnMouseMove(e)
        End If

    End Sub
    ''' <summary>
    ''' Capture is cleared on both paths, so any release ends forwarding.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)

        If mbTransparent And mbMouseCapture Then
            mbMouseCapture = False
            Dim myNewMouseArgs As New MouseEventArgs(e.Button, 1, e.X + Me.Left, e.Y + Me.Top, e.Delta)
            moHost.MouseUpHandler(myNewMouseArgs)
        Else
            mbMouseCapture = False
            MyBase.OnMouseUp(e)
        End If

    End Sub
    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        ' Remand to the SynopticView form's double-click event handler fucntion if this element is used to
        ' host a docked window.
        MyBase.OnDoubleClick(e)

    End Sub
    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyUp(e)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim oP1, oP2 As Pen
        Dim oG As Graphics
        ' Without a host no lines are drawn, since erasing needs the host back colour.
        If Not moHost Is Nothing Then
            ' Get the background color of the form
            oP1 = New Pen(moHost.BackColor)
            oP2 = New Pen(Drawing.Color.Gray)
            oG = e.Graphics

            ' Draw lines drawn by other elements (attachment lines)
            If L2Start.X >= 0 And L2Stop.X >= 0 Then
                If L1Start.X >= 0 And L1Stop.X >= 0 Then
                    oG.DrawLine(oP1, L1Start, L1Stop)
                End If
                ' Draw the new line if it is valid
                If L2Start.Y >= 0 And L2Stop.Y >= 0 Then
                    oG.DrawLine(oP2, L2Start, L2Stop)
                End If
                ' Switch from the new line to the last line displayed
                L1Start.X = L2Start.X
                L1Start.Y = L2Start.Y
                L2Start.X = -1
                L1Stop.X = L2Stop.X
                L1Stop.Y = L2Stop.Y
                L2Stop.X = -1
            ElseIf L1Start.X >= 0 And L1Stop.X >= 0 Then
                oG.DrawLine(oP2, L1Start, L1Stop)
            End If
            oP1.Dispose()
            oP2.Dispose()
        End If
        ' Base paint runs last, so Paint event handlers draw over the attachment lines.
        MyBase.OnPaint(e)
    End Sub
    ''' <summary>
    ''' Does nothing until a subclass has set moPicture. The top-left pixel is taken as the
    ''' background colour, and every pixel of that colour becomes transparent.
    ''' </summary>
    Protected Sub MakeBkgndTransparent()
        If Not moPicture Is Nothing Then
            Dim oBm As Bitmap = New Bitmap(moPicture.Image)
            ' Get the background color for conversion to transparent
            moBkClr = oBm.GetPixel(0, 0)
            ' Convert the background to transparent
            oBm.MakeTransparent(moBkClr)
            ' Redisplay the picture with transparent container
            moPicture.Image = oBm
            ' Get the new transparent background color (important for metafiles)
            moBkClr = oBm.GetPixel(0, 0)
            ' Only this method turns on the click-through test in OnMouseDown.
            mbTransparent = True
        End If
    End Sub
    ''' <summary>
    ''' Refreshes only when the points change. Negative start and stop X clear both caches, so the
    ''' repaint draws no line.
    ''' </summary>
    Public Sub SetLinePos(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer)

        ' A control my call this function to paint a line between the control and one
        ' at the relative positions Px1, Py1 and Px2, Py2 with respect to this control position
        ' because all lines attach to this control at the current time.  For example
        ' consider two synPictureBox controls, control 1 at 0,0 and control 2 at 350, 150.
        ' control 1 may call SetLinePos(10, 20, 300, 130) to draw a line from the top
        ' left of this control to a position 300 pixels to the right and 130 pixels down
        ' from the top left of the control hosting the line.

        If Not (L2Start.X = X1 And L2Start.Y = Y1 And L2Stop.X = X2 And L2Stop.Y = Y2) Then
            L2Start.X = X1
            L2Start.Y = Y1
            L2Stop.X = X2
            L2Stop.Y = Y2
            If X1 < 0 And X2 < 0 Then
                L1Start.X = -1
                L1Stop.X = -1
            End If
            Me.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Skips the repaint when every cache is already empty. Otherwise the refresh repaints the
    ''' control with no line.
    ''' </summary>
    Public Sub RemoveLines()

        ' A control my call this function to remove a line that it has painted
        ' this should be done if the control moves or changed the X1,Y1 to X2,Y2
        ' size.

        If Not (L2Start.X = -1 And L2Stop.X = -1 And L1Start.X = -1 And L1Stop.X = -1) Then
            L2Start.X = -1
            L2Stop.X = -1
            L1Start.X = -1
            L1Stop.X = -1
            Me.Refresh()
        End If
    End Sub
#End Region

End Class
