Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmProgram
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base form release its window handle and child controls even if
        ' disposing the component list throws.
        Try
            ' disposing is False when the call comes from the finalizer, where other managed
            ' objects may already be finalized, so the component list is only disposed on an
            ' explicit Dispose call.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This must stay last so the base class tears down the form after this class has
            ' released what it owns.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

#Region " Common declarations "
    'Events that indicate a form status change

    'Module level variables for database connection strings
    'Module level variables to save program-level ID that will be copied into the program element table 
    '***Event Log***
    '***Set up Global Variables for Recipe Elements***
    'Flag to deal with differences between reading and writing commands when form is first loaded
    'Flag that indicates the form has been locked to prevent modifications during a campaign
    'View name or drawing name
    'Flag used to determine if this form has been opened for the first time.  Used to differentiate from Load event for a mimized form
    'ReadOnly flag based on permissions
    'Flag that indicates the form should be in Locked View Only mode because recipe is currently running in the batch and a
    'form cannot be opened for execution twice at the same time.  Associated with the Protected Sub IsRecipeInUse() procedure.
    'Flag that indicates if the end of the current batch has been reached.  This flag is needed to prevent a run-time error that
    'occurs when the program running in the active/open form reaches the end of the batch and an attempt is made to turn the running equipment off.
    'Redimension flag used to prevent exceeding maximum ProgramRow array size
    '*** Rebuild Screen and toolkit controls and process as objects ***
    'Collection for Tool buttons
    'Collection for Links
    'Collection of Program control object/boxes.
    'Recipe ID of the program
    'Database class
    'Select Tool Button Pressed in toolstrip flag
    'Link Drawing Variables
    'Batch Start Time Stored
    'Read Configuration Setup
    'Timer Count Var
    'Currently Open Control Object
    'Scroll Bar Var
    'Copy & Pasting Objects
    'Error Form for VB Task
    'Line Drawing PlaceHolder Control
#End Region

End Class
