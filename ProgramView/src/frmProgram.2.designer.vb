Partial Class frmProgram
    Inherits System.Windows.Forms.Form

End Class
