''' <summary>
''' Draws a motor picture with a value label strip above it. The picture's top-left colour is made
''' transparent on load. OnPaint writes the loop name, parameter and formatted PV, SP or OU value
''' into the strip left free by the Resize handler, then lets the base class draw attachment lines.
''' UpdateElement only repaints, so it must be called after PV, SP or OU change for the new value to
''' show.
''' </summary>
Public Class synMotor
    Inherits SynElement
    Private msTagText As String = "Motor"

    Public Overrides ReadOnly Property CtrlName() As String
        Get
            Return "SynMotor"
        End Get
    End Property

    Public Overloads Overrides Property Color() As System.Drawing.Color
        Get
            Return MyBase.Color
        End Get

        Set(ByVal Value As System.Drawing.Color)
            MyBase.Color = Value
        End Set
    End Property

    Public Overrides Sub UpdateElement()
        ' Called when a variable is associated with the element to redraw it
        ' with the correct value
        Me.Refresh()
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim obPaintBrush As Brush
        Dim oForegndPen As Pen
        Dim [oR] As Rectangle
        Dim oFont As Font

        ' With no loop name, or the name "none", only the base drawing runs and the label strip is
        ' left unpainted.
        If msLpName <> "" And msLpName <> "none" Then
            If msParam = "PV" Then
                msTagText = msLpName & ": "
            Else
                msTagText = msLpName & "." & msParam & ": "
            End If
            Dim fHoldVal As Single
            ' Any parameter other than SP or OU shows PV; loop P1 with Param "SP", SP 12.34 and
            ' format "0.0" gives "P1.SP: 12.3".
            If msParam = "SP" Then
                fHoldVal = mfSP
            ElseIf msParam = "OU" Then
                fHoldVal = mfOU
            Else
                fHoldVal = mfPV
            End If
            msTagText = msTagText & Format(fHoldVal, msFormat)
        Else
            msTagText = "Synoptic Tag"
            MyBase.OnPaint(e)
            Return
        End If

        ' The strip is the space above the picture less 2 pixels: a 120-pixel-high element places
        ' the picture at 20, so the strip is 18 high.
        [oR] = New Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height - picImage.Height - 2)
        e.Graphics.FillRectangle(Brushes.White, [oR])

        oForegndPen = New Pen(Color.Black, 1)
        e.Graphics.DrawRectangle(oForegndPen, [oR].Left, [oR].Top, [oR].Width - 1, [oR].Height - 1)
        oForegndPen.Dispose()

        obPaintBrush = New SolidBrush(MyBase.Color)

        ' Font height is two thirds of the strip, truncated by integer division: 18 * 2 \ 3 = 12
        ' pixels.
        oFont = New System.Drawing.Font("Arial", [oR].Height * 2.0! \ 3, _
                           System.Drawing.FontStyle.Regular, _
                           System.Drawing.GraphicsUnit.Pixel)

        e.Graphics.DrawString(msTagText, oFont, obPaintBrush, [oR].Left + 2, [oR].Top + 2)

        obPaintBrush.Dispose()
        oFont.Dispose()

        MyBase.OnPaint(e)

    End Sub
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The base class reads moPicture for transparency and mouse hit testing, so it is set only
        ' after InitializeComponent has created picImage.
        moPicture = picImage

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub synMotor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MakeBkgndTransparent()
    End Sub

    Private Sub synMotor_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim iPicHt As Integer
        picImage.Width = Me.ClientSize.Width
        ' The offset is a sixth of the client height capped at 30: 300 pixels gives 50, capped to
        ' 30, leaving a 270-pixel picture.
        iPicHt = Me.ClientSize.Height \ 6
        If iPicHt > 30 Then iPicHt = 30
        picImage.Height = Me.ClientSize.Height - iPicHt
        picImage.Top = iPicHt
    End Sub

    Private Sub picImage_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picImage.DoubleClick
        MyBase.OnDoubleClick(e)
    End Sub

    Private Sub picImage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseDown
        MyBase.OnMouseDown(e)
    End Sub

    Private Sub picImage_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseMove
        MyBase.OnMouseMove(e)
    End Sub

    Private Sub picImage_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseUp
        MyBase.OnMouseUp(e)
    End Sub

End Class
