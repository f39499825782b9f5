''' <summary>
''' Event data carrying a text, a batch name and a numeric value; X and Y default to zero.
''' </summary>
Public Class ChildFormEventArgs
 Inherits System.EventArgs
  Public Text As String
  Public batchName As String
  Public value As Single
  Public X As Single = 0
  Public Y As Single = 0
  Public Sub New(ByVal EvText As String, ByVal batchName As String, ByVal value As Single)
    Text = EvText
    Me.value = value
    Me.batchName = batchName
  End Sub
End Class
