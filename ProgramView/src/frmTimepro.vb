Imports System.Globalization

''' <summary>
''' Time-profile editor of a TimePro block. The profile is a list of points (time in hours from
''' the trigger, output value); ProgramString holds them as "time,value" pairs separated by ";",
''' in invariant culture, e.g. "0,20;2,37;10.5,37". For a running batch the dialog shows the
''' batch's EFT, as the program window's status bar does.
''' </summary>
Public Class frmTimepro

    Private mdBatchStart As Date
    Private mbShowEFT As Boolean
    Private mbDecEFT As Boolean
    Private mbReadOnly As Boolean

    Public Property ProgramString() As String
        Get
            Dim parts As New List(Of String)
            For Each row As DataGridViewRow In dgvSteps.Rows
                If Not row.IsNewRow Then
                    parts.Add(CSng(row.Cells(0).Value).ToString(CultureInfo.InvariantCulture) & "," & _
                              CSng(row.Cells(1).Value).ToString(CultureInfo.InvariantCulture))
                End If
            Next
            Return String.Join(";", parts.ToArray())
        End Get
        Set(ByVal value As String)
            dgvSteps.Rows.Clear()
            If value Is Nothing Then Exit Property
            For Each pair As String In value.Split(";"c)
                Dim p() As String = pair.Split(","c)
                If p.Length = 2 Then
                    dgvSteps.Rows.Add(Single.Parse(p(0), CultureInfo.InvariantCulture), Single.Parse(p(1), CultureInfo.InvariantCulture))
                End If
            Next
        End Set
    End Property

    Public Property ReadOnlyMode() As Boolean
        Get
            Return mbReadOnly
        End Get
        Set(ByVal value As Boolean)
            mbReadOnly = value
            dgvSteps.ReadOnly = value
            dgvSteps.AllowUserToAddRows = Not value
            dgvSteps.AllowUserToDeleteRows = Not value
            btnOK.Enabled = Not value
        End Set
    End Property

    Public Property BatchStartTime() As Date
        Get
            Return mdBatchStart
        End Get
        Set(ByVal value As Date)
            mdBatchStart = value
        End Set
    End Property

    Public Property ShowEFT() As Boolean
        Get
            Return mbShowEFT
        End Get
        Set(ByVal value As Boolean)
            mbShowEFT = value
            lblEFT.Visible = value
            tmrEFT.Enabled = value
            UpdateEFT()
        End Set
    End Property

    Public Property DecimalEFT() As Boolean
        Get
            Return mbDecEFT
        End Get
        Set(ByVal value As Boolean)
            mbDecEFT = value
            UpdateEFT()
        End Set
    End Property

    Private Sub UpdateEFT()
        If Not mbShowEFT Then Exit Sub
        Dim lSecs As Long = DateDiff(DateInterval.Second, mdBatchStart, Now)
        If mbDecEFT Then
            lblEFT.Text = "EFT:  " & Format(lSecs / 3600.0#, "###0.000")
        Else
            lblEFT.Text = "EFT:  " & Format(lSecs \ 3600, "###0") & ":" & Format((lSecs \ 60) Mod 60, "00") & ":" & Format(lSecs Mod 60, "00")
        End If
    End Sub

    Private Sub tmrEFT_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrEFT.Tick
        UpdateEFT()
    End Sub

    ''' <summary>
    ''' Each cell must hold a number, and the times must rise from row to row.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim lastTime As Single = -1
        For Each row As DataGridViewRow In dgvSteps.Rows
            If Not row.IsNewRow Then
                If Not IsNumeric(row.Cells(0).Value) Or Not IsNumeric(row.Cells(1).Value) Then
                    MsgBox("Every point needs a numeric time and value.", MsgBoxStyle.OkOnly, "BioCommand Time Profile")
                    Exit Sub
                End If
                If CSng(row.Cells(0).Value) <= lastTime Then
                    MsgBox("The times of the profile must increase from point to point.", MsgBoxStyle.OkOnly, "BioCommand Time Profile")
                    Exit Sub
                End If
                lastTime = CSng(row.Cells(0).Value)
            End If
        Next
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
