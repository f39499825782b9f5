Public Class synLabel

    Dim msLblText As String = "Label"

    Public Overrides ReadOnly Property CtrlName() As String
        Get
            Return "SynLabel"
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

    ''' <summary>
    ''' The label text is kept in Param, so it is saved, copied and read back with the element.
    ''' </summary>
    Public Overrides Property Param() As String
        Get
            Return msLblText
        End Get
        Set(ByVal Value As String)
            msLblText = Value
        End Set
    End Property

    Public Overrides Sub UpdateElement()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' True marks this element as having its own property dialog, DoCustomPropertyDialog.
    ''' </summary>
    Public Overrides ReadOnly Property CustomPropertyDialog() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub DoCustomPropertyDialog()
        ' InputBox returns an empty string on Cancel, so an empty result keeps the current label text.
        Dim sText As String = InputBox("Enter label text.", "Synoptic Label", msLblText)
        If sText <> "" Then msLblText = sText
        Me.Refresh()
    End Sub

    Private Sub synLabel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim OutPen As Pen

        Dim rect As Rectangle = Me.ClientRectangle
        'Fill background
        e.Graphics.FillRectangle(Brushes.White, rect)

        'Draw border
        OutPen = New Pen(Color.Black, 1)
        e.Graphics.DrawRectangle(OutPen, rect.Left, rect.Top, rect.Width - 1, rect.Height - 1)
        OutPen.Dispose()

        Dim fntBrush As Brush = New SolidBrush(MyBase.Color)
        ' The text is two thirds of the control height. The 10-pixel minimum height gives a
        ' 6-pixel font.
        Dim fnt As New Font("Arial", (rect.Height * 2.0!) \ 3, FontStyle.Regular, GraphicsUnit.Pixel)
        e.Graphics.DrawString(msLblText, fnt, fntBrush, rect.Left + 2, rect.Top + 2)
        fntBrush.Dispose()
        fnt.Dispose()

    End Sub

End Class
