Imports System.Math
Public Class synVessel
    Inherits SynElement
    Private msTagText As String = "Vessel"

    Public Overrides ReadOnly Property CtrlName() As String
        Get
            Return "SynVessel"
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
        ' Refresh repaints synchronously, so new loop values appear immediately.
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
        Dim loRectText As New Rectangle(0, picImage.Height + 4, Me.ClientSize.Width, Me.ClientSize.Height - picImage.Height - 4)
        ' The vessel leaves a 4-pixel gap below the picture, wider than the pump and valve.
        e.Graphics.FillRectangle(Brushes.White, loRectText)         'fill text area with white
        Dim loPen As New Pen(Color.Black, 1)                        'black line to surround text area
        e.Graphics.DrawRectangle(loPen, loRectText.Left, loRectText.Top, loRectText.Width - 1, loRectText.Height - 1)
        loPen.Dispose()
        Dim loBrush As Brush = New SolidBrush(MyBase.Color)         'use color selected by user for the text
        ' For a client height of 330, the picture is 305, the text box is 330 - 305 - 4 = 21, and
        ' the font is 42 \ 3 = 14 pixels.
        Dim loFont As New Font("Arial", loRectText.Height * 2.0! \ 3, FontStyle.Regular, GraphicsUnit.Pixel)
        ' Text is indented 6 pixels here rather than 2.
        e.Graphics.DrawString(msTagText, loFont, loBrush, loRectText.Left + 6, loRectText.Top + 2)  'draw the name or value as defined by the user
        loBrush.Dispose() : loFont.Dispose()
        ' The base paint runs last on both branches, so its drawing is never skipped.
        MyBase.OnPaint(e)
    End Sub

    '--------------
    '|FORM EVENTS|
    '--------------
    Private Sub synVessel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.MakeBkgndTransparent()               'make parent controls's image background transparent
    End Sub

    Private Sub synVessel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Keep the picture width the same as the control so they both resize horizontally
        picImage.Width = Me.ClientSize.Width
        'Set picImage's height to change dynamically as the control increases past the
        'default height of the picture; when the control is increased, the picture will
        'take at least 11/12 of the available height
        Dim lnExtraHt As Integer = Me.ClientSize.Height \ 12
        ' The margin for text is a twelfth of the height, capped at 25. A height of 330 gives 27,
        ' which is cut to 25, so the picture gets 305.
        If lnExtraHt > 25 Then lnExtraHt = 25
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
