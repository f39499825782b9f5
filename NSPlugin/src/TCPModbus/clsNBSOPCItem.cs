using System;

namespace TCPModbus
{
    /// <summary>One value of a controller as the OPC server publishes it, with the register it comes from.</summary>
    public class clsNBSOPCItem
    {
        public string Name;
        public bool Writeable;
        public OPCQuality Quality = OPCQuality.BAD;
        public object ItemValue;
        public DateTime TimeStamp = DateTime.Now;
        public int Register;
        public RegKind Kind;
        public int Words;

        public clsNBSOPCItem(string Name, int Register, RegKind Kind, int Words, bool Writeable)
        {
            this.Name = Name;
            this.Register = Register;
            this.Kind = Kind;
            this.Words = Words;
            this.Writeable = Writeable;
        }
    }
}
