''' <summary>
''' Hover window under a program block of a running batch: shows the block's ErrorText in lblErr.
''' The window grows to fit the text (AutoSize).
''' </summary>
Public Class frmErrorMsg

End Class
