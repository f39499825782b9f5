using System.Collections.Generic;

namespace TCPModbus
{
    /// <summary>One Modbus TCP controller: where it is, its fixed items and its loops by name.</summary>
    public class clsTCPController
    {
        public string ControllerName;
        public int ControllerID;
        public string HostName;
        public int TCPPort = TCPModbusSrv.DefaultPort;
        public clsNBSOPCItem UnitInfo = new clsNBSOPCItem("Unit Information", clsRegMap.UnitInfoReg, RegKind.Text, clsRegMap.UnitInfoWords, false);
        public clsNBSOPCItem NUMOFLOOPS = new clsNBSOPCItem("Num Of Loops", clsRegMap.NumLoopsReg, RegKind.Int, 1, false);
        public clsNBSOPCItem OITLocked = new clsNBSOPCItem("Lock", clsRegMap.LockReg, RegKind.Int, 1, true);
        public Dictionary<string, clsQUAVOVEXLoop> Loops = new Dictionary<string, clsQUAVOVEXLoop>();
    }
}
