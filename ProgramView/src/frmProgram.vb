<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmProgram
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Form's Dispose run even if disposing the component
        ' container throws, so the window handle and base resources are still released.
        Try
            ' Owned components are disposed only on an explicit Dispose call, where disposing is
            ' True, and only when the container exists. During finalization other managed objects
            ' may already be finalized, so they are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnLock As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUnlock As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnLabel As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnComment As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuRunAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStopAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents EftLabel As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' These three are ordinary Buttons rather than ToolStripButtons, so they raise Button.Click
    ''' and take part in form tab order and focus.
    ''' </summary>
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents ActionButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMode As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPGain As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnIGain As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPrimary As System.Windows.Forms.ToolStripButton

#Region "Declarations"
    Private miProgramID As Integer
    Private _globalVars As GlobalVariables.GlobalVar
    ' Flags to determine form state and mode.
    Private msViewName As String

    ''' <summary>
    ''' A VB Collection stores items as Object with 1-based indices, so retrieved buttons need
    ''' casting, and keys must be unique or Add throws.
    ''' </summary>
    Private colButtons As Collection

    ' Collections.

    ' Recipe ID.
    Private miRecipeID As Integer

    ' Database object to access program tables.
    Private msProgElement As String
    Private moTopLeftPt As Point

    ' Timer start variables.

    ' Scroll Bar focus.

    ''' <summary>
    ''' An ArrayList is untyped, so each clipboard item must be cast back to its own type when
    ''' pasted.
    ''' </summary>
    Private moClipObj As ArrayList
    Private moRightClickPt As System.Drawing.Point

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so these events can be raised without
    ''' first checking for subscribers.
    ''' </summary>
    Public Event FormRenamed As FormRenamedEventHandler
    Public Event ParentNotify As ParentNotifyEventHandler
    Public Event RequestUnlock As RequestUnlockEventHandler

    ''' <summary>
    ''' A Bitmap wraps an unmanaged GDI+ image. Replacing it without calling Dispose keeps the old
    ''' image alive until finalization.
    ''' </summary>
    Private memImage As Bitmap
    Private PPD As PrintDialog
#End Region

End Class
