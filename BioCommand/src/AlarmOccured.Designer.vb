<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AlarmOccured
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AlarmOccured))
        Me.LabelAlarm = New System.Windows.Forms.Label()
        Me.ButtonAcknowledge = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelAlarm
        '
        resources.ApplyResources(Me.LabelAlarm, "LabelAlarm")
        Me.LabelAlarm.Name = "LabelAlarm"
        '
        'ButtonAcknowledge
        '
        Me.ButtonAcknowledge.BackColor = System.Drawing.SystemColors.ActiveBorder
        resources.ApplyResources(Me.ButtonAcknowledge, "ButtonAcknowledge")
        Me.ButtonAcknowledge.Name = "ButtonAcknowledge"
        Me.ButtonAcknowledge.UseVisualStyleBackColor = False
        '
        'AlarmOccured
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Red
        Me.Controls.Add(Me.ButtonAcknowledge)
        Me.Controls.Add(Me.LabelAlarm)
        Me.MaximizeBox = False
        Me.Name = "AlarmOccured"
        Me.Opacity = 0.75R
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelAlarm As System.Windows.Forms.Label
    Friend WithEvents ButtonAcknowledge As System.Windows.Forms.Button
End Class
