''' <summary>
''' One controller slot: its file name (DevID: "DevN", a slot index for TCP, or "none" when free),
''' name, ID, port (COM port or TCP host), protocol ("AFS", "MOD", "MODBUSAB" or "TCPMOD"), status and
''' its loop names and units by loop index ("none" for no loop).
''' </summary>
Public Class clsCtrlConfig
    Public Const MAXLOOPS As Integer = 62

    Public DevID As String
    Public Protocol As String
    Public Name As String = ""
    Public ID As Integer = -1
    Public Port As String = ""
    ''' <summary>TCP port of a TCPMOD controller.</summary>
    Public Option1 As String = ""
    Public Status As String = ""
    ''' <summary>Highest loop index in use.</summary>
    Public LpMax As Integer = 31
    Public UnitTypeInfo As Boolean = False
    Public LoopShutdown As Boolean = False

    Private mLoops(MAXLOOPS - 1) As String
    Private mUnits(MAXLOOPS - 1) As String

    Public Sub New(ByVal DevID As String, ByVal Protocol As String)
        Me.DevID = DevID
        Me.Protocol = Protocol
        For i As Integer = 0 To MAXLOOPS - 1
            mLoops(i) = "none"
            mUnits(i) = ""
        Next
    End Sub

    ''' <summary>Loop name at a loop index.</summary>
    Default Public Property Item(ByVal Index As Integer) As String
        Get
            Return mLoops(Index)
        End Get
        Set(ByVal value As String)
            mLoops(Index) = value
        End Set
    End Property

    Public Property LpUnits(ByVal Index As Integer) As String
        Get
            Return mUnits(Index)
        End Get
        Set(ByVal value As String)
            mUnits(Index) = value
        End Set
    End Property

    ''' <summary>Named loops of 0 to LpMax.</summary>
    Public ReadOnly Property LoopCount As Integer
        Get
            Dim n As Integer = 0
            For i As Integer = 0 To Math.Min(LpMax, MAXLOOPS - 1)
                If mLoops(i) <> "none" And mLoops(i) <> "" Then n += 1
            Next
            Return n
        End Get
    End Property
End Class
