''' <summary>
''' Draws a bar gauge with two columns, PV and SP, on a scale running from DispLow up to DispHigh.
''' The header band is coloured by the loop mode and carries the loop name. The control is laid out
''' entirely from its client size on every paint, with no stored geometry. All values come from
''' inherited properties (PV, SP, DispHigh, DispLow, DispFormat, msMode, msLpName), and
''' UpdateElement repaints to pick up changes.
''' </summary>
Public Class synBarG

    Public Overrides ReadOnly Property CtrlName() As String
        Get
            Return "BarGauge"
        End Get
    End Property
    Public Overrides Sub UpdateElement()
        Me.Refresh()
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub synBarG_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Dim OutPen As Pen

        Dim rect As Rectangle = Me.ClientRectangle
        'Fill background
        e.Graphics.FillRectangle(Brushes.Gainsboro, rect)

        ' The header is a sixth of the height, at most 30 px. For a 120×240 control: nHdHt 40 is
        ' capped to 30, nTopTxtHt 50, nLblTop 3120\14 = 222, nPvCol 48, nSpCol 84, nTxtWid 24.
        Dim nHdHt As Integer = rect.Height \ 6
        If nHdHt > 30 Then nHdHt = 30
        ' The column boxes span from nTopTxtHt down to nLblTop. The gap between them and the
        ' header holds the current values.
        Dim nTopTxtHt As Integer = (nHdHt * 5) \ 3
        Dim nLblTop As Integer = (rect.Height * 13) \ 14
        Dim nPvCol As Integer = (rect.Width * 4) \ 10
        Dim nSpCol As Integer = (rect.Width * 7) \ 10
        Dim nTxtWid As Integer = rect.Width \ 5

        'Draw border
        OutPen = New Pen(Color.Black, 1)
        e.Graphics.DrawRectangle(OutPen, rect.Left, rect.Top, rect.Right - 1, rect.Bottom - 1)
        e.Graphics.DrawLine(OutPen, rect.Left, rect.Top + nHdHt, rect.Right - 1, rect.Top + nHdHt)
        OutPen.Dispose()

        OutPen = New Pen(Color.Gray, 1)
        ' Gray top and left edges with white bottom and right edges give each column a sunken
        ' look.
        e.Graphics.DrawLine(OutPen, nPvCol, nTopTxtHt, nPvCol + nTxtWid, nTopTxtHt)
        e.Graphics.DrawLine(OutPen, nPvCol, nTopTxtHt, nPvCol, nLblTop)
        e.Graphics.DrawLine(OutPen, nSpCol, nTopTxtHt, nSpCol + nTxtWid, nTopTxtHt)
        e.Graphics.DrawLine(OutPen, nSpCol, nTopTxtHt, nSpCol, nLblTop)
        OutPen.Dispose()

        OutPen = New Pen(Color.White, 1)
        e.Graphics.DrawLine(OutPen, nPvCol + 1, nLblTop, nPvCol + nTxtWid, nLblTop) 'draw textbox bottom
        e.Graphics.DrawLine(OutPen, nPvCol + nTxtWid, nTopTxtHt + 1, nPvCol + nTxtWid, nLblTop) 'draw textbox right
        e.Graphics.DrawLine(OutPen, nSpCol + 1, nLblTop, nSpCol + nTxtWid, nLblTop) 'draw textbox bottom
        e.Graphics.DrawLine(OutPen, nSpCol + nTxtWid, nTopTxtHt + 1, nSpCol + nTxtWid, nLblTop) 'draw textbox right
        OutPen.Dispose()

        OutPen = New Pen(Color.Black, 1)
        Dim n As Integer
        For n = 0 To 5
            ' \ binds looser than *, so the offset is (span × n) \ 5. With span 172 the six ticks
            ' fall at y 50, 84, 118, 153, 187 and 222.
            e.Graphics.DrawLine(OutPen, nPvCol - 4, nTopTxtHt + ((nLblTop - nTopTxtHt) * n \ 5), nPvCol - 2, nTopTxtHt + ((nLblTop - nTopTxtHt) * n \ 5))
        Next n

        'Draw tag name bar
        Dim fntBrush As Brush
        ' The case-insensitive mode picks the header colour. Any mode other than AUTO, OFF or
        ' MANUAL gets cyan.
        Select Case UCase(msMode)
            Case "AUTO"
                fntBrush = New SolidBrush(Color.LimeGreen)
            Case "OFF"
                fntBrush = New SolidBrush(Color.Red)
            Case "MANUAL"
                fntBrush = New SolidBrush(Color.Blue)
            Case Else
                fntBrush = New SolidBrush(Color.Cyan)
        End Select
        e.Graphics.FillRectangle(fntBrush, rect.Left + 1, rect.Top + 1, rect.Width - 2, nHdHt - 1)
        OutPen.Dispose()
        fntBrush.Dispose()

        ' White text is used on the darker MANUAL and OFF headers, black on the others.
        If UCase(msMode) = "MANUAL" Or UCase(msMode) = "OFF" Then
            fntBrush = New SolidBrush(Color.White)
        Else
            fntBrush = New SolidBrush(Color.Black)
        End If
        ' Header text is three fifths of the header height (30 → 18 px). The scale and value font
        ' below is two fifths (12 px).
        Dim fnt As New Font("Arial", (nHdHt * 3) \ 5, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim rectTxt As RectangleF = New Rectangle(rect.Left + 2, rect.Top + 2, rect.Width - 2, nHdHt - 2)
        e.Graphics.DrawString(msLpName, fnt, fntBrush, rectTxt)
        fntBrush.Dispose()
        fnt.Dispose()

        'Draw scale values
        fntBrush = New SolidBrush(Color.Black)
        fnt = New Font("Arial", (nHdHt * 2) \ 5, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim fHigh As Single = Me.DispHigh
        Dim fLow As Single = Me.DispLow
        Dim sFmt As String = Me.DispFormat
        For n = 0 To 5
            ' n = 0 is the top tick, so labels run from high down to low. A range of 0 to 100
            ' gives 100, 80, 60, 40, 20, 0.
            Dim sTmp As String = Format(fHigh - ((fHigh - fLow) * n / 5), sFmt)
            ' Each label box is raised by a fifth of the header height so the text sits around its
            ' tick.
            rectTxt = New Rectangle(rect.Left + rect.Width \ 10, rect.Top + nTopTxtHt + ((nLblTop - nTopTxtHt) * n \ 5) - nHdHt \ 5, nPvCol - 4 - rect.Width \ 10, nHdHt / 2)
            e.Graphics.DrawString(sTmp, fnt, fntBrush, rectTxt)
        Next n

        'Draw pv and sp labels
        rectTxt = New Rectangle(rect.Left + nPvCol + 4, rect.Top + nLblTop, nPvCol - 4 - rect.Width \ 10, nHdHt / 2)
        e.Graphics.DrawString("PV", fnt, fntBrush, rectTxt)
        rectTxt = New Rectangle(rect.Left + nSpCol + 4, rect.Top + nLblTop, nPvCol - 4 - rect.Width \ 10, nHdHt / 2)
        e.Graphics.DrawString("SP", fnt, fntBrush, rectTxt)

        Dim fPv, fSp As Single
        fPv = Me.PV
        fSp = Me.SP
        'Draw current values in label boxes
        rectTxt = New Rectangle(rect.Left + nPvCol + 2, rect.Top + nHdHt + 2, nPvCol - 4 - rect.Width \ 10, nHdHt / 2)
        e.Graphics.DrawString(Format(fPv, sFmt), fnt, fntBrush, rectTxt)
        rectTxt = New Rectangle(rect.Left + nSpCol + 2, rect.Top + nHdHt + 2, nPvCol - 4 - rect.Width \ 10, nHdHt / 2)
        e.Graphics.DrawString(Format(fSp, sFmt), fnt, fntBrush, rectTxt)

        fntBrush.Dispose()
        fnt.Dispose()

        'Draw PV and SP bars
        Dim nBarTop As Integer

        ' Bar height is the value's share of the range times the column span, converted to
        ' Integer. PV 50 on 0–100 with span 172 gives 86, so the bar fills y 136 to 222.
        nBarTop = (fPv - fLow) / (fHigh - fLow) * (nLblTop - nTopTxtHt)
        ' The height is clamped one pixel short of the span, so a bar at or above the top of the
        ' range stays inside the box border.
        If nBarTop >= nLblTop - nTopTxtHt Then nBarTop = nLblTop - nTopTxtHt - 1
        ' A value at or below DispLow gives zero or less, and then no bar is drawn.
        If nBarTop > 0 Then
            fntBrush = New SolidBrush(Color.Green)
            e.Graphics.FillRectangle(fntBrush, nPvCol + 1, nLblTop - nBarTop, nTxtWid - 1, nBarTop)
            fntBrush.Dispose()
        End If

        nBarTop = (fSp - fLow) / (fHigh - fLow) * (nLblTop - nTopTxtHt)
        If nBarTop >= nLblTop - nTopTxtHt Then nBarTop = nLblTop - nTopTxtHt - 1
        If nBarTop > 0 Then
            fntBrush = New SolidBrush(Color.MediumBlue)
            e.Graphics.FillRectangle(fntBrush, nSpCol + 1, nLblTop - nBarTop, nTxtWid - 1, nBarTop)
            fntBrush.Dispose()
        End If

    End Sub

End Class
