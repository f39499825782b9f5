using System;
using System.Text;

namespace TCPModbus
{
    public enum RegKind { Int, Float, Text }

    /// <summary>One value of a loop block: its offset in the block, its coding and its size.</summary>
    public class clsRegDef
    {
        public string Name;
        public int Offset;
        public RegKind Kind;
        public int Words;
        public bool Writeable;

        public clsRegDef(string name, int offset, RegKind kind, int words, bool writeable)
        {
            Name = name;
            Offset = offset;
            Kind = kind;
            Words = words;
            Writeable = writeable;
        }
    }

    /// <summary>
    /// The controller's Modbus TCP register map (holding registers, read with function 3 and
    /// written with function 16). Integers are signed 16-bit; floats are IEEE single precision in
    /// two registers, high word first; text is two ASCII characters per register, high byte first,
    /// padded with zeros. The controller stand-in (stubs/Controller) serves the same map.
    ///   0        number of loops (32, or 57 on a scale-up controller)
    ///   1        operator panel lock (0/1, writable)
    ///   2..33    unit information text (64 characters)
    ///   100 + 50 * loop   one block per loop (0-based loop number): name, then LoopItems
    /// </summary>
    public static class clsRegMap
    {
        public const int NumLoopsReg = 0;
        public const int LockReg = 1;
        public const int UnitInfoReg = 2;
        public const int UnitInfoWords = 32;
        public const int HeaderWords = 34;
        public const int LoopBase = 100;
        public const int LoopStride = 50;
        public const int NameWords = 8;
        public const int LoopWords = 36;
        public const int MaxLoops = 57;
        public const int StdLoops = 32;

        public static readonly clsRegDef[] LoopItems =
        {
            new clsRegDef("Units", 8, RegKind.Text, 4, false),
            new clsRegDef("PV", 12, RegKind.Float, 2, false),
            new clsRegDef("SP", 14, RegKind.Float, 2, true),
            new clsRegDef("OU", 16, RegKind.Float, 2, false),
            new clsRegDef("Mode", 18, RegKind.Int, 1, true),
            new clsRegDef("CtrlMode", 19, RegKind.Int, 1, true),
            new clsRegDef("PGain", 20, RegKind.Float, 2, true),
            new clsRegDef("IGain", 22, RegKind.Float, 2, true),
            new clsRegDef("DGain", 24, RegKind.Float, 2, true),
            new clsRegDef("DeadBand", 26, RegKind.Float, 2, true),
            new clsRegDef("Total", 28, RegKind.Float, 2, false),
            new clsRegDef("SPLowLim", 30, RegKind.Float, 2, true),
            new clsRegDef("SPHighLim", 32, RegKind.Float, 2, true),
            new clsRegDef("Primary", 34, RegKind.Int, 1, false),
            new clsRegDef("Shutdown", 35, RegKind.Int, 1, true)
        };

        public static int LoopReg(int LoopNum)
        {
            return LoopBase + LoopNum * LoopStride;
        }

        public static object Decode(ushort[] Regs, int Index, RegKind Kind, int Words)
        {
            switch (Kind)
            {
                case RegKind.Int:
                    return (int)(short)Regs[Index];
                case RegKind.Float:
                    return BitConverter.ToSingle(BitConverter.GetBytes(((uint)Regs[Index] << 16) | Regs[Index + 1]), 0);
                default:
                    StringBuilder sb = new StringBuilder();
                    for (int i = Index; i < Index + Words; i++)
                    {
                        char hi = (char)(Regs[i] >> 8), lo = (char)(Regs[i] & 0xFF);
                        if (hi == '\0') break;
                        sb.Append(hi);
                        if (lo == '\0') break;
                        sb.Append(lo);
                    }
                    return sb.ToString().TrimEnd();
            }
        }

        public static ushort[] Encode(object Value, RegKind Kind, int Words)
        {
            ushort[] regs = new ushort[Words];
            switch (Kind)
            {
                case RegKind.Int:
                    regs[0] = (ushort)Convert.ToInt16(Value);
                    break;
                case RegKind.Float:
                    uint bits = BitConverter.ToUInt32(BitConverter.GetBytes(Convert.ToSingle(Value)), 0);
                    regs[0] = (ushort)(bits >> 16);
                    regs[1] = (ushort)bits;
                    break;
                default:
                    byte[] b = Encoding.ASCII.GetBytes(Convert.ToString(Value));
                    for (int i = 0; i < b.Length && i < Words * 2; i++)
                        regs[i / 2] |= (ushort)(i % 2 == 0 ? b[i] << 8 : b[i]);
                    break;
            }
            return regs;
        }
    }
}
