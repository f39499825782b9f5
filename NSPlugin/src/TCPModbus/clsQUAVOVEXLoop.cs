using System.Collections.Generic;

namespace TCPModbus
{
    /// <summary>One control loop of a controller: its number on the controller and its items (PV, SP, ...).</summary>
    public class clsQUAVOVEXLoop
    {
        public string Name;
        public int LoopNum;
        public Dictionary<string, clsNBSOPCItem> OPCItems = new Dictionary<string, clsNBSOPCItem>();

        public clsQUAVOVEXLoop(string Name, int LoopNum)
        {
            this.Name = Name;
            this.LoopNum = LoopNum;
            int baseReg = clsRegMap.LoopReg(LoopNum);
            foreach (clsRegDef def in clsRegMap.LoopItems)
                OPCItems.Add(def.Name, new clsNBSOPCItem(def.Name, baseReg + def.Offset, def.Kind, def.Words, def.Writeable));
        }
    }
}
