' Shows a loop tag readout in a strip under a picture box. Resize gives the strip a fifth of the
' height, up to 30 px, and OnPaint fills it with the loop name, parameter and value from the
' inherited fields. Mouse and double-click events on the picture box are re-raised on the control
' itself. The constructor hands the picture box to the base class through moPicture.
Imports Databasesetupv1

Public Class synFilter

    ''' <summary>
    ''' Replaced at the start of each OnPaint before any drawing, so this starting text is not
    ''' shown.
    ''' </summary>
    Dim msTagText As String = "Filter"

    Public Overrides ReadOnly Property CtrlName() As String
        Get
            Return "SynFilter"
        End Get
    End Property

    Public Overrides Property Color() As System.Drawing.Color
        Get
            Return MyBase.Color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            MyBase.Color = Value
        End Set
    End Property

    Public Overrides Sub UpdateElement()
        ' Refresh repaints at once, so the readout reflects the latest inherited loop values.
        Me.Refresh()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' With no loop name, or the name "none", only the base paint runs, so the strip stays
        ' undrawn.
        If msLpName <> "" And msLpName <> "none" Then
            If msParam = "PV" Then
                msTagText = msLpName & ": "
            Else
                msTagText = msLpName & "." & msParam & ": "
            End If
            Dim fVal As Single
            ' SP and OU choose their own values; every other parameter falls through to the PV
            ' value.
            If msParam = "SP" Then
                fVal = mfSP
            ElseIf msParam = "OU" Then
                fVal = mfOU
            Else
                fVal = mfPV
            End If
            msTagText &= Format(fVal, msFormat)
        Else
            msTagText = "Synoptic Tag"
            MyBase.OnPaint(e)
            Return
        End If

        ' Here the strip begins 2 px under the picture box. At client height 100 the picture box
        ' is 80 high, so the strip is 18 px tall.
        Dim rect As Rectangle = New Rectangle(0, picImage.Height + 2, Me.ClientSize.Width, Me.ClientSize.Height - picImage.Height - 2)
        e.Graphics.FillRectangle(Brushes.White, rect)
        'Draw border
        Dim OutPen As New Pen(Color.Black, 1)
        e.Graphics.DrawRectangle(OutPen, rect.Left, rect.Top, rect.Width - 1, rect.Height - 1)
        OutPen.Dispose()

        Dim fntBrush As Brush = New SolidBrush(MyBase.Color)
        ' Two thirds of the strip height: 18 × 2 = 36, and 36 \ 3 = 12 px.
        Dim fnt As New Font("Arial", (rect.Height * 2.0!) \ 3, FontStyle.Regular, GraphicsUnit.Pixel)
        e.Graphics.DrawString(msTagText, fnt, fntBrush, rect.Left + 2, rect.Top + 2)
        fntBrush.Dispose()
        fnt.Dispose()
        MyBase.OnPaint(e)
    End Sub

    Private Sub synFilter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MakeBkgndTransparent()
    End Sub

    Private Sub synFilter_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        picImage.Width = Me.ClientSize.Width
        ' At height 60 the strip is 12 and the picture 48. Heights above 150 cap the strip at 30.
        Dim nLblHeight As Integer = Me.ClientSize.Height \ 5
        If nLblHeight > 30 Then nLblHeight = 30
        picImage.Height = Me.ClientSize.Height - nLblHeight
    End Sub

    Private Sub picImage_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picImage.DoubleClick
        ' Forwarding lets clicks on the picture box reach handlers attached to the control.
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

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' picImage exists only after InitializeComponent, so the assignment comes last.
        moPicture = picImage
    End Sub

End Class
