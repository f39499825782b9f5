' Stand-in for QuavovexAfsModbus.AfsModbus, the AFS and Modbus RTU serial driver, answering as the
' controllers on the named port would (SerialControllers.vb). As in the driver, a request returns
' False when the controller answered and True when it did not.
Public Class AfsModbus
    Private mPort As String
    Private mProtocol As String
    Private mOpen As Boolean

    ''' <summary>Loop names of the last GetLoopnames, 1-based.</summary>
    Public ReadOnly Property ReadMsgList As New Collection
    ''' <summary>Reply text of the last getunitinfo.</summary>
    Public ReadOnly Property ReadMsg As String = ""

    ''' <summary>Protocol "AFS" or Modbus ("MOD", "Modbus").</summary>
    Public Sub New(ByVal Port As String, ByVal Protocol As String)
        mPort = Port
        mProtocol = If(UCase(Protocol) = "AFS", "AFS", "MOD")
    End Sub

    Public Function Open() As Boolean
        mOpen = SerialController.PortExists(mPort)
        Return mOpen
    End Function

    Public Sub Close()
        mOpen = False
    End Sub

    Private Function Ask(ByVal ID As Integer) As SerialController
        If Not mOpen Then Return Nothing
        Return SerialController.Find(mPort, mProtocol, ID)
    End Function

    Public Function GetLoopnames(ByVal ID As Integer) As Boolean
        ReadMsgList.Clear()
        Dim c As SerialController = Ask(ID)
        If c Is Nothing Then Return True
        For Each n As String In c.LoopNames
            ReadMsgList.Add(If(n = "", "none", n))
        Next
        Return False
    End Function

    Public Function getunitinfo(ByVal ID As Integer) As Boolean
        _ReadMsg = ""
        Dim c As SerialController = Ask(ID)
        If c Is Nothing OrElse c.UnitInfo = "" Then Return True
        _ReadMsg = c.UnitInfo
        Return False
    End Function
End Class
