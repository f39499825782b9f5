' Stand-in for QuavovexAfsModbus.ABModbusComSP, the BioFloPro AB (Modbus) serial driver, answering
' as the controllers on the port would (SerialControllers.vb). A request returns False when the
' controller answered and True when it did not.
Public Class ABModbusComSP
    Private mOpen As Boolean

    Public Property portname As String = ""

    ''' <summary>Loop names of the last GetLoopnames, or units of the last GetUnits; 0-based.</summary>
    Public ReadOnly Property ReadMsgList As New List(Of String)

    Public Sub New()
    End Sub

    Public Sub New(ByVal Port As String)
        portname = Port
    End Sub

    ''' <summary>Sets the line to 19200 baud 8N1; the stand-in has no line to set.</summary>
    Public Sub setupport()
    End Sub

    Public Function Open() As Boolean
        mOpen = SerialController.PortExists(portname)
        Return mOpen
    End Function

    Public Sub Close()
        mOpen = False
    End Sub

    Private Function Ask(ByVal ID As Integer) As SerialController
        ReadMsgList.Clear()
        If Not mOpen Then Return Nothing
        Return SerialController.Find(portname, "MODBUSAB", ID)
    End Function

    Public Function GetLoopnames(ByVal ID As Integer) As Boolean
        Dim c As SerialController = Ask(ID)
        If c Is Nothing Then Return True
        ReadMsgList.AddRange(c.LoopNames)
        Return False
    End Function

    Public Function GetUnits(ByVal ID As Integer) As Boolean
        Dim c As SerialController = Ask(ID)
        If c Is Nothing Then Return True
        For i As Integer = 0 To c.LoopNames.Length - 1
            ReadMsgList.Add(If(i < c.Units.Length AndAlso c.Units(i) <> "", c.Units(i), "NA"))
        Next
        Return False
    End Function
End Class
