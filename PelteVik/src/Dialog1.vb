''' <summary>
''' The "one moment please" box shown without a modal loop while the controllers are read.
''' </summary>
Public Class Dialog1

    Public Property Message() As String
        Get
            Return lblMessage.Text
        End Get
        Set(ByVal value As String)
            lblMessage.Text = value
        End Set
    End Property

End Class
