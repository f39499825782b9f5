Imports System.Threading

''' <summary>
''' Help > About: the product, the edition this copy runs as and the software revision.
''' </summary>
Public Class AboutBox1
    Private errorLogger As QuavovexEventLogger.QUAVOVEXEventLogger
    Private gbls As GlobalVariables.GlobalVar

    Public Sub New(ByVal errorLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal culture As System.Globalization.CultureInfo, ByRef gbl As GlobalVariables.GlobalVar)
        Thread.CurrentThread.CurrentUICulture = culture
        InitializeComponent()
        errorLogger = errorLog
        gbls = gbl
    End Sub

    Private Sub AboutBox1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LabelProductName.Text = MainForm.Text
            LabelEdition.Text = "Edition: " & gbls.BioCommandType.ToString
            LabelVersion.Text = VersionTracking.RevisionString
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "AboutBox1.AboutBox1_Load -  " & ex.ToString)
        End Try
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
