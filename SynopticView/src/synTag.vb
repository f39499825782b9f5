''' <summary>
''' Draws one white, outlined text box showing the loop name, parameter and formatted value in the
''' user-chosen color, or a placeholder when no loop name is set. UpdateElement repaints it on
''' demand.
''' </summary>
Public Class synTag
    Inherits SynElement

    Private msTagText As String = "Synoptic Tag"

    Public Overrides ReadOnly Property CtrlName() As String
        Get
            Return "SynTag"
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

    Private Sub synTag_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Only an empty name shows the placeholder. Any other name, e.g. "L1" with msParam "SP",
        ' produces "L1.SP: " followed by mfSP formatted with msFormat.
        If msLpName <> "" Then
            msTagText = msLpName & "." & msParam & ": "
            Dim fValue As Single
            If msParam = "SP" Then      'display appropriate value for parameter
                fValue = mfSP
            ElseIf msParam = "OU" Then
                fValue = mfOU
            Else
                ' Any parameter other than SP or OU, including an empty one, shows mfPV.
                fValue = mfPV
            End If
            msTagText &= Format(fValue, msFormat)
        Else
            msTagText = "Synoptic Tag"
        End If
        With Me.ClientRectangle             'display the tag
            e.Graphics.FillRectangle(Brushes.White, Me.ClientRectangle)
            Dim loPen As New Pen(Color.Black, 1)
            e.Graphics.DrawRectangle(loPen, .Left, .Top, .Width - 1, .Height - 1)
            loPen.Dispose()
            Dim loBrush As Brush = New SolidBrush(MyBase.Color)
            ' The font is two thirds of the box height in pixels, e.g. 16 for a 24-pixel box.
            Dim loFont As New Font("Arial", .Height * 2.0! \ 3, FontStyle.Regular, GraphicsUnit.Pixel)
            e.Graphics.DrawString(msTagText, loFont, loBrush, .Left + 2, .Top + 2)
            loBrush.Dispose() : loFont.Dispose()
        End With
    End Sub

End Class
