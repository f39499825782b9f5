' Stand-in for the serial line and the controllers on it, used by the QuavovexAfsModbus driver
' stand-ins. No serial port is driven: the controllers on each port are those that
' SerialControllers.txt (beside this library) names, and each request is answered from that table
' as the controller with that ID would answer it; an ID with no controller does not answer.
Imports System.IO
Imports System.IO.Ports

Friend Class SerialController
    Public LoopNames() As String
    Public UnitInfo As String
    Public Units() As String

    Private Shared Function TableLines() As String()
        Dim f As String = Path.Combine(Path.GetDirectoryName(GetType(SerialController).Assembly.Location), "SerialControllers.txt")
        If Not File.Exists(f) Then Return New String() {}
        Return File.ReadAllLines(f)
    End Function

    ''' <summary>The controller with this ID on the port speaking the protocol, or Nothing.</summary>
    Public Shared Function Find(ByVal Port As String, ByVal Protocol As String, ByVal ID As Integer) As SerialController
        For Each line As String In TableLines()
            If line.StartsWith("#") OrElse line.Trim() = "" Then Continue For
            Dim f() As String = line.Split("|"c)
            If f.Length >= 6 AndAlso f(0) = Port AndAlso f(1) = Protocol AndAlso Val(f(2)) = ID Then
                Return New SerialController With {.LoopNames = f(3).Split(","c), .UnitInfo = f(4), .Units = f(5).Split(","c)}
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>A port opens when the machine has it or the table puts controllers on it.</summary>
    Public Shared Function PortExists(ByVal Port As String) As Boolean
        If Array.IndexOf(SerialPort.GetPortNames(), Port) >= 0 Then Return True
        For Each line As String In TableLines()
            If Not line.StartsWith("#") AndAlso line.Split("|"c)(0) = Port Then Return True
        Next
        Return False
    End Function
End Class
