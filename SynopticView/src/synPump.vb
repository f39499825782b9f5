Imports System.Math
Public Class synPump
    Inherits SynElement
    Private msTagText As String = "Synoptic Pump"

    Public Overrides ReadOnly Property CtrlName() As String
        Get
            Return "SynPump"
        End Get
    End Property

    Public Overrides Property Color As System.Drawing.Color
        Get
            Return MyBase.Color
        End Get
        Set(value As System.Drawing.Color)
            MyBase.Color = value
        End Set
    End Property

    Public Overrides Sub UpdateElement()
        Me.Refresh()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        'when its site is a  loop, display the tag name, parameter name, and parameter value below the image
        If msLpName <> "" And msLpName <> "none" Then
            ' For PV only the loop name is shown. Any parameter other than SP or OU, including an
            ' empty one, shows the PV value.
            If msParam = "PV" Then      'delete parameter name if its default
                msTagText = msLpName & ": "
            Else
                msTagText = msLpName & "." & msParam & ": "
            End If
            Dim fValue As Single
            If msParam = "SP" Then      'display appropriate value for parameter
                fValue = mfSP
            ElseIf msParam = "OU" Then
                fValue = mfOU
            Else
                fValue = mfPV
            End If
            msTagText &= Format(fValue, msFormat)
        Else
            msTagText = "Synoptic Tag"
            MyBase.OnPaint(e)       'display its image only
            Exit Sub
        End If

        'Create a rectangle for the text area beneath the picture
        Dim loRectText As New Rectangle(0, picImage.Height + 2, Me.ClientSize.Width, Me.ClientSize.Height - picImage.Height - 2)
        ' The text box starts 2 pixels below the picture and takes the rest of the height, so its
        ' size follows the split made in Resize.
        e.Graphics.FillRectangle(Brushes.White, loRectText)         'fill text area with white
        Dim loPen As New Pen(Color.Black, 1)                        'black line to surround text area
        e.Graphics.DrawRectangle(loPen, loRectText.Left, loRectText.Top, loRectText.Width - 1, loRectText.Height - 1)
        loPen.Dispose()
        Dim loBrush As Brush = New SolidBrush(MyBase.Color)         'use color selected by user for the text
        ' For a client height of 98, the picture is 74, the text box is 98 - 74 - 2 = 22, and the
        ' font is 44 \ 3 = 14 pixels.
        Dim loFont As New Font("Arial", loRectText.Height * 2.0! \ 3, FontStyle.Regular, GraphicsUnit.Pixel)
        e.Graphics.DrawString(msTagText, loFont, loBrush, loRectText.Left + 2, loRectText.Top + 2)  'draw the name or value as defined by the user
        loBrush.Dispose() : loFont.Dispose()
        ' The base paint runs last on both branches, so its drawing is never skipped.
        MyBase.OnPaint(e)
    End Sub

    '--------------
    '|FORM EVENTS|
    '--------------
    Private Sub synPump_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.MakeBkgndTransparent()               'make parent controls's image background transparent
    End Sub

    Private Sub synPump_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Keep the picture width the same as the control so they both resize horizontally
        picImage.Width = Me.ClientSize.Width
        'Set picImage's height to change dynamically as the control increases past the
        'default height of the picture; when the control is increased, the picture will
        'take at least 75% of the available height
        Dim lnExtraHt As Integer = Me.ClientSize.Height \ 4
        ' The margin for text is a quarter of the height, capped at 30. A height of 98 leaves 24,
        ' and any height from 120 up leaves 30.
        If lnExtraHt > 30 Then lnExtraHt = 30
        picImage.Height = Me.ClientSize.Height - lnExtraHt
    End Sub

    'Pass these events from the picture box to the parent control's events
    Private Sub picImage_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picImage.DoubleClick
        ' The picture covers most of the control, so its mouse events are raised again as the
        ' control's own. Otherwise clicks and drags on the image would not reach the element.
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

    '================================
    '=  Class Constructor and Methods
    '================================
    Public Sub New()
        InitializeComponent()
        ' Hands the picture box to the base class. This must follow InitializeComponent, before
        ' which picImage is Nothing.
        moPicture = picImage
    End Sub

End Class
