Imports System.Threading
Imports Xunit

''' <summary>Waiting, with the message loop running, for what the program does on its timers and threads; and a control's input, raised as the user gives it.</summary>
Friend Module Waits
    Sub WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 30)
        Dim dEnd As Date = Date.Now.AddSeconds(Seconds)
        Do Until Condition() Or Date.Now > dEnd
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Assert.True(Condition())
    End Sub

    ''' <summary>Raises a control's own protected On... method, as the input that it stands for does.</summary>
    Sub Raise(ByVal Target As Control, ByVal Method As String, ByVal Args As EventArgs)
        Target.GetType().GetMethod(Method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {Args.GetType()}, Nothing).Invoke(Target, {Args})
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks a grid cell as the mouse does.</summary>
    Sub ClickCell(ByVal Grid As DataGridView, ByVal Row As Integer, ByVal Column As String)
        Dim oRect As Rectangle = Grid.GetCellDisplayRectangle(Grid.Columns(Column).Index, Row, False)
        Dim oAt As New MouseEventArgs(MouseButtons.Left, 1, oRect.X + oRect.Width \ 2, oRect.Y + oRect.Height \ 2, 0)
        For Each sEvent As String In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
            Raise(Grid, sEvent, oAt)
        Next
    End Sub

    ''' <summary>Clicks a grid cell, then picks the item of its drop-down or types the text into its editor.</summary>
    Sub EditCell(ByVal Grid As DataGridView, ByVal Row As Integer, ByVal Column As String, ByVal Text As String)
        ClickCell(Grid, Row, Column)
        If TypeOf Grid.EditingControl Is ComboBox Then
            Dim oCombo As ComboBox = Grid.EditingControl
            oCombo.SelectedIndex = oCombo.FindStringExact(Text)
        Else
            Grid.BeginEdit(True)
            Grid.EditingControl.Text = Text
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>Enters an alarm in Alarm Setup's empty last row: its loop (picked), type (picked unless Nothing) and limits (typed).</summary>
    Sub EnterAlarm(ByVal Setup As BioCommand.AlarmSetupFrm, ByVal LoopName As String, Optional ByVal Type As String = "ABSOLUTE")
        Dim iRow As Integer = Setup.dgvAlarms.RowCount - 1
        EditCell(Setup.dgvAlarms, iRow, "Loopname", LoopName)
        If Type IsNot Nothing Then EditCell(Setup.dgvAlarms, iRow, "NewType", Type)
        EditCell(Setup.dgvAlarms, iRow, "LoLim", "1")
        EditCell(Setup.dgvAlarms, iRow, "HiLim", "9")
    End Sub
End Module
