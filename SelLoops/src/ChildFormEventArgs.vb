''' <summary>
''' What the loops forms tell their parent window: Text is the notice ("Loops Closing", "Loops Table
''' Changed", "Loops Table Edit", "Deactivate Loop"), BatchName the batch or recipe, and X the LoopID
''' of a deactivated loop.
''' </summary>
Public Class ChildFormEventArgs
    Inherits System.EventArgs
    Public Text As String
    Public BatchName As String
    Public X As Single
    Public Sub New(ByVal Text As String)
        Me.Text = Text
    End Sub
End Class
