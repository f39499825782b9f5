''' <summary>
''' Draws a loop faceplate: a mode-colored title box with the loop name, above PV, SP and OU rows
''' with their values in the right half. Paint reads the mode, name, values and format held by
''' SynElement, and UpdateElement forces a repaint so new values show at once.
''' </summary>
Public Class synLpStat
    Inherits SynElement

    '============================
    '=  User Control Properties
    '============================

    Public Overrides ReadOnly Property CtrlName() As String
        Get
            Return "LoopStatus"
        End Get
    End Property

    '=============================================
    '=  User Control Methods (Available at Runtime)
    '=============================================
    Public Overrides Sub UpdateElement()
        ' Refresh invalidates and repaints at once, so the Paint handler redraws with whatever
        ' values SynElement currently holds.
        Me.Refresh()
    End Sub

    '==========================
    '=  User Control Code
    '==========================

    '--------------
    '|FORM EVENTS|
    '--------------
    Private Sub synLpStat_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        '****paint background
        Dim loBrush As Brush
        ' The mode is compared case-insensitively; an empty or unlisted mode falls through to
        ' cyan.
        Select Case UCase(msMode)
            Case "AUTO", "ON"
                loBrush = New SolidBrush(Color.LimeGreen)
            Case "OFF"
                loBrush = New SolidBrush(Color.Red)
            Case "MANUAL"
                loBrush = New SolidBrush(Color.Blue)
            Case Else
                loBrush = New SolidBrush(Color.Cyan)
        End Select

        Dim loRect As Rectangle = Me.ClientRectangle
        e.Graphics.FillRectangle(Brushes.White, loRect)     'paint the control white

        'calculate the height of the boxes
        Dim lnNameHt As Integer = loRect.Height * 3 \ 10
        ' Row boundaries scale with height; for a 100-pixel control the lines fall at 30, 53 and
        ' 77, giving rows of 23, 24 and 23 pixels under the name box.
        Dim lnPVHt As Integer = loRect.Height * 53 \ 100
        Dim lnSPHt As Integer = loRect.Height * 77 \ 100

        Dim loPen As New Pen(Color.Black, 2)
        ' The two-pixel outer border is inset by one pixel so it is not clipped at the top and
        ' left edges.
        e.Graphics.DrawRectangle(loPen, loRect.Left + 1, loRect.Top + 1, loRect.Right - 2, loRect.Bottom - 2)

        e.Graphics.DrawLine(loPen, 0, lnNameHt, loRect.Width - 1, lnNameHt)
        loPen.Width = 1
        e.Graphics.DrawLine(loPen, 0, lnPVHt, loRect.Width - 1, lnPVHt)
        e.Graphics.DrawLine(loPen, 0, lnSPHt, loRect.Width - 1, lnSPHt)
        ' A vertical divider at mid-width, running from the name line down, separates the labels
        ' on the left from the values on the right.
        e.Graphics.DrawLine(loPen, loRect.Width \ 2, lnNameHt, loRect.Width \ 2, loRect.Height - 1)
        'color the name box
        e.Graphics.FillRectangle(loBrush, 2, 2, loRect.Width - 4, lnNameHt - 3)
        loPen.Dispose()
        loBrush.Dispose()

        ' Text is white on the red and blue boxes and black on the green and cyan ones, so the
        ' loop name stays readable.
        If UCase(msMode) = "MANUAL" Or UCase(msMode) = "OFF" Then loBrush = New SolidBrush(Color.White) Else loBrush = New SolidBrush(Color.Black)
        Dim loRectF As RectangleF
        ' The font size is one eighth of the control height in points, e.g. 12.5 for a 100-pixel
        ' control, and every string below shares it.
        Dim loFont As New Font("Arial", loRect.Height / 8.0!, FontStyle.Regular)
        loRectF = New Rectangle(2, 2, loRect.Width - 2, lnNameHt - 2)
        e.Graphics.DrawString(msLpName, loFont, loBrush, loRectF)  'draw the Loop name
        loBrush.Dispose()
        'draw text
        loRectF = New Rectangle(2, lnNameHt + 2, loRect.Width \ 2, lnPVHt - lnNameHt - 2)
        e.Graphics.DrawString("PV", loFont, Brushes.Black, loRectF)
        loRectF = New Rectangle(2, lnPVHt + 2, loRect.Width \ 2, lnSPHt - lnPVHt - 2)
        e.Graphics.DrawString("SP", loFont, Brushes.Black, loRectF)
        loRectF = New Rectangle(2, lnSPHt + 2, loRect.Width \ 2, loRect.Height - lnSPHt - 2)
        e.Graphics.DrawString("OU", loFont, Brushes.Black, loRectF)

        'draw the values
        loRectF = New Rectangle(loRect.Width \ 2 + 2, lnNameHt + 2, loRect.Width \ 2, lnPVHt - lnNameHt - 2)
        e.Graphics.DrawString(Format(mfPV, msFormat), loFont, Brushes.Black, loRectF)
        loRectF = New Rectangle(loRect.Width \ 2 + 2, lnPVHt + 2, loRect.Width \ 2, lnSPHt - lnPVHt - 2)
        e.Graphics.DrawString(Format(mfSP, msFormat), loFont, Brushes.Black, loRectF)
        loRectF = New Rectangle(loRect.Width \ 2 + 2, lnSPHt + 2, loRect.Width \ 2, loRect.Height - lnSPHt - 2)
        ' Output ignores msFormat and always shows one decimal, e.g. 42.37 becomes 42.4 and 5
        ' becomes 5.0.
        e.Graphics.DrawString(Format(mfOU, "##0.0"), loFont, Brushes.Black, loRectF)

        loFont.Dispose()

    End Sub

    '================================
    '=  Class Constructor and Methods
    '================================
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
