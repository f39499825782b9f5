<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class synBarG
    Inherits SynElement

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        '
        'synBarG
        '
        Me.SuspendLayout()
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.BackColor = System.Drawing.Color.Moccasin
        Me.DoubleBuffered = True
        Me.MinimumSize = New System.Drawing.Size(60, 80)
        Me.Name = "synBarG"
        Me.ResumeLayout(False)

    End Sub

End Class
