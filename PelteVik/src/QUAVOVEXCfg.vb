Imports System.IO

''' <summary>
''' The configuration being edited: 32 controller slots (a slot is free while its DevID is "none"),
''' the four files written (one per protocol, beside the program, where the OPC servers read them),
''' and the last search settings.
''' </summary>
Public Module QUAVOVEXCfg
    ''' <summary>Highest COM port number the add wizard tracks.</summary>
    Public Const NUMPORTS As Integer = 256
    ''' <summary>Controllers on one port.</summary>
    Public Const MAXDEV As Integer = 16
    ''' <summary>COM ports in use at a time.</summary>
    Public Const MAXCOMS As Integer = 16

    Public Devices(31) As clsCtrlConfig
    Public bDirty As Boolean = False

    Public AFSCFGFILE As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "AFSOPC.xml")
    Public MODCFGFILE As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "MODBUSOPC.xml")
    Public BIOFLOPROABFILE As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "BioFloProABOPC.xml")
    Public TCPMODFILE As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "TCPModbusOPC.xml")

    ''' <summary>1 = AFS, 2 = Modbus, 3 = BioFloPro AB.</summary>
    Public SearchProtocol As Integer = 2
    Public SearchLowID As Integer = 0
    Public SearchHighID As Integer = 31
    Public SearchCommIndex As Integer = 0

    ''' <summary>The configured controller with this name, or Nothing.</summary>
    Public Function GetControllerByName(ByVal Name As String) As clsCtrlConfig
        For Each c As clsCtrlConfig In Devices
            If Not c Is Nothing AndAlso c.DevID <> "none" AndAlso c.Name = Name Then Return c
        Next
        Return Nothing
    End Function
End Module
