' Shows a loop tag readout in a strip below a picture box. Resize sizes the picture box and leaves
' the strip under it, and OnPaint builds the text from the inherited loop name, parameter and
' value, then draws it there. Events on the picture box are passed on as the control's own mouse
' and double-click events. The constructor hands picImage to the base class through moPicture.
Imports Databasesetupv1

Public Class synFlCtrl

    ''' <summary>
    ''' Rebuilt on each OnPaint before it is drawn, so this starting text never appears.
    ''' </summary>
    Dim msTagText As String = "FlowCtrl"

    Public Overrides ReadOnly Property CtrlName() As String
        Get
            Return "SynFlCtrl"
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
        ' Refresh forces an immediate OnPaint with the current values.
        Me.Refresh()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' An empty name or "none" leaves only the base painting, with no readout strip.
        If msLpName <> "" And msLpName <> "none" Then
            ' PV shows as "name: value"; other parameters show as "name.param: value".
            If msParam = "PV" Then
                msTagText = msLpName & ": "
            Else
                msTagText = msLpName & "." & msParam & ": "
            End If
            Dim fVal As Single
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

        ' The strip starts 4 px below the picture box. At height 150 the picture box is 120 high,
        ' so the strip is 26 px tall.
        Dim rect As Rectangle = New Rectangle(0, picImage.Height + 4, Me.ClientSize.Width, Me.ClientSize.Height - picImage.Height - 4)
        e.Graphics.FillRectangle(Brushes.White, rect)
        'Draw border
        Dim OutPen As New Pen(Color.Black, 1)
        e.Graphics.DrawRectangle(OutPen, rect.Left, rect.Top, rect.Width - 1, rect.Height - 1)
        OutPen.Dispose()

        Dim fntBrush As Brush = New SolidBrush(MyBase.Color)
        ' 26 × 2 = 52, and 52 \ 3 = 17 px.
        Dim fnt As New Font("Arial", (rect.Height * 2.0!) \ 3, FontStyle.Regular, GraphicsUnit.Pixel)
        e.Graphics.DrawString(msTagText, fnt, fntBrush, rect.Left + 2, rect.Top + 2)
        fntBrush.Dispose()
        fnt.Dispose()
        MyBase.OnPaint(e)
    End Sub

    Private Sub synFlCtrl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MakeBkgndTransparent()
    End Sub

    Private Sub synFlCtrl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        picImage.Width = Me.ClientSize.Width
        ' Height 150 gives a strip of exactly 30. Anything taller is capped, and the extra goes to
        ' the picture.
        Dim nLblHeight As Integer = Me.ClientSize.Height \ 5
        If nLblHeight > 30 Then nLblHeight = 30
        picImage.Height = Me.ClientSize.Height - nLblHeight
    End Sub

    Private Sub picImage_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picImage.DoubleClick
        ' Events on the picture box would otherwise never reach handlers attached to the control.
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
        ' This follows InitializeComponent, which creates picImage.
        moPicture = picImage
    End Sub

End Class
