' Gives the program view form its error refresh, its screen copy and print actions, and its
' layout. UpdateErrorReport runs only for the "Batch" database type: it reloads the program
' records and copies each record's error text onto the matching control. btnCopy_Click and
' btnPrint_Click capture the same screen area into the shared memImage bitmap. That area lies
' below the toolbar and excludes the status strip and both scrollbars. The copy goes to the
' clipboard, or to a fresh PrintDocument after the user confirms a print dialog. The four toolbar
' button handlers all forward to ToolBarButtonHandler.
Partial Public Class frmProgram
    Inherits System.Windows.Forms.Form

#Region "Member Variables"
    ''' <summary>
    ''' Declared WithEvents so a Handles clause can attach to its events; btnPrint_Click assigns a
    ''' new document on each click.
    ''' </summary>
    Private WithEvents PrintDocument As System.Drawing.Printing.PrintDocument
#End Region

#Region "Form Events"

    Private Sub UpdateErrorReport()
        Dim ProgList As New ArrayList

        If msDBType = "Batch" Then

            ' Fills ProgList with the "Program" records of database msDBName; each item is cast to
            ' DbSetup.Program below.
            moDB.GetDb(ProgList, msDBName, "Program")

            Dim pb As DbSetup.Program
            Dim RecID As Integer
            For Each moProgCtrl As ProgControl In colProgCtrl.Items
                ' Only controls of these six element kinds get error text or a refresh; all others
                ' are skipped.
                If (moProgCtrl.Element = "UserLp") Or (moProgCtrl.Element = "SetPt") Or (moProgCtrl.Element = "PGain") Or (moProgCtrl.Element = "IGain") _
                      Or (moProgCtrl.Element = "Mode") Or (moProgCtrl.Element = "Direction") Then
                    RecID = moProgCtrl.RecordID
                    ' Linear search by RecordID; a control with no matching record keeps its
                    ' previous error text.
                    For i As Integer = 0 To ProgList.Count - 1
                        pb = CType(ProgList.Item(i), DbSetup.Program)
                        If (pb.RecordID = RecID) Then
                            ' A Nothing error text becomes an empty string.
                            If Not pb.ErrorText Is Nothing Then
                                moProgCtrl.ErrorText = pb.ErrorText
                            Else
                                moProgCtrl.ErrorText = ""
                            End If
                            ' Stops at the first match, so later records with the same RecordID
                            ' are ignored.
                            Exit For
                        End If

                    Next
                    ' Update the Screen if it is visible and not selected
                    If (Not moProgCtrl.Selected) Then moProgCtrl.Refresh()
                End If
            Next

        End If

    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click

        Dim targetPoint As Point

        targetPoint.X = 0
        targetPoint.Y = ToolStrip1.Height

        ' CopyFromScreen works in screen pixels, so the client point just below the toolbar is
        ' converted first.
        targetPoint = Me.PointToScreen(targetPoint)

        Dim OffScreenGraphics As System.Drawing.Graphics = Me.CreateGraphics()
        ' Example: client 800x600, vertical scrollbar 17, toolbar 25, status strip 22, horizontal
        ' scrollbar 17 gives 783x536.
        Dim myImageSize As Size = New Size(ClientSize.Width - VScrollBar1.Width, ClientSize.Height - ToolStrip1.Height - StatusStrip1.Height - HScrollBar1.Height)


        ' memImage is a shared field, so the previous capture is released before it is replaced.
        If memImage IsNot Nothing Then memImage.Dispose()
        memImage = New Bitmap(ClientSize.Width - VScrollBar1.Width, ClientSize.Height - ToolStrip1.Height - StatusStrip1.Height - HScrollBar1.Height, OffScreenGraphics)

        Dim memGraph As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(memImage)

        ' Copies whatever is on screen in that rectangle, including any window lying over the
        ' form.
        memGraph.CopyFromScreen(targetPoint.X, targetPoint.Y, 0, 0, myImageSize)
        memGraph.Dispose()
        OffScreenGraphics.Dispose()

        My.Computer.Clipboard.SetImage(memImage)
    End Sub
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim targetPoint As Point

        targetPoint.X = 0
        targetPoint.Y = ToolStrip1.Height

        targetPoint = Me.PointToScreen(targetPoint)

        Dim OffScreenGraphics As System.Drawing.Graphics = Me.CreateGraphics()

        Dim myImageSize As Size = New Size(ClientSize.Width - VScrollBar1.Width, ClientSize.Height - ToolStrip1.Height - StatusStrip1.Height - HScrollBar1.Height)

        ' Same capture as btnCopy_Click.
        memImage = New Bitmap(ClientSize.Width - VScrollBar1.Width, ClientSize.Height - ToolStrip1.Height - StatusStrip1.Height - HScrollBar1.Height, OffScreenGraphics)

        Dim memGraph As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(memImage)

        memGraph.CopyFromScreen(targetPoint.X, targetPoint.Y, 0, 0, myImageSize)
        memGraph.Dispose()
        OffScreenGraphics.Dispose()
        PrintDocument = New System.Drawing.Printing.PrintDocument
        PPD = New PrintDialog
        PPD.Document = PrintDocument
        PPD.UseEXDialog = True
        ' Printing happens only on OK; a cancel still falls through to the disposals below.
        If (PPD.ShowDialog() = DialogResult.OK) Then
            PrintDocument.Print()
        End If
        PrintDocument.Dispose()
        PPD.Dispose()
        ' The capture is released after printing, so memImage holds a disposed bitmap until the
        ' next copy or print.
        memImage.Dispose()
    End Sub


    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Me.Close()
    End Sub


    Private Sub btnPGain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPGain.Click
        ' Passing sender lets the shared handler tell which button was pressed.
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub btnIGain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIGain.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub btnMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMode.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub btnPrimary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrimary.Click
        ToolBarButtonHandler(sender)
    End Sub


    Private Sub frmProgram_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The pixel offsets 16, 72, 98 and 150 place these controls relative to the form size at
        ' load time.
        HScrollBar1.Width = ClientSize.Width - 16
        HScrollBar1.Top = Me.Height - 72
        VScrollBar1.Height = Me.Height - 98
        VScrollBar1.Left = ClientSize.Width - 16
        pnlStatus.Left = 0
        pnlStatus.Width = Me.ClientRectangle.Width
        btnSave.Left = Me.Width - 150
        btnPrint.Left = btnSave.Left - btnPrint.Width - 20
        btnCopy.Left = btnPrint.Left - btnCopy.Width - 20
        ' Puts the status panel above any controls it overlaps.
        pnlStatus.BringToFront()
    End Sub

#End Region

#Region "Delegates"

    ''' <summary>
    ''' All three delegates share the same signature, carrying ChildFormEventArgs.
    ''' </summary>
    Public Delegate Sub FormRenamedEventHandler(ByVal Sender As Object, ByVal e As ChildFormEventArgs)
    Public Delegate Sub ParentNotifyEventHandler(ByVal Sender As Object, ByVal e As ChildFormEventArgs)
    Public Delegate Sub RequestUnlockEventHandler(ByVal Sender As Object, ByVal e As ChildFormEventArgs)

#End Region

End Class
