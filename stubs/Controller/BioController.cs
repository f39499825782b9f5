// Stand-in for a bioreactor controller on Modbus TCP (a device): six named loops (PV, SP, output,
// mode, control mode, units, gains, dead band, totalizer, set point limits, shutdown) and an
// operator panel lock, served at 127.0.0.1 with the register map of NSPlugin's TCPModbus.clsRegMap.
// A loop under control moves its PV toward its SP.
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using TCPModbus;

namespace ControllerStandIn
{
    public class BioController : IDisposable
    {
        const double TickSeconds = 0.5;

        // name, units, PV, SP, SP low limit, SP high limit, P, I, D
        static readonly object[][] LoopSetup =
        {
            new object[] { "TEMP", "degC", 25f, 37f, 0f, 80f, 5f, 0.5f, 0f },
            new object[] { "pH", "pH", 7.4f, 7.0f, 2f, 12f, 20f, 1f, 0f },
            new object[] { "DO", "%", 100f, 30f, 0f, 100f, 2f, 0.2f, 0f },
            new object[] { "AGIT", "RPM", 0f, 200f, 0f, 1200f, 0.1f, 0f, 0f },
            new object[] { "PUMP1", "%", 0f, 0f, 0f, 100f, 1f, 0f, 0f },
            new object[] { "GASFLO", "SLPM", 0f, 1f, 0f, 10f, 10f, 0f, 0f }
        };

        public readonly ushort[] Regs = new ushort[clsRegMap.LoopReg(clsRegMap.MaxLoops)];
        readonly bool[] mWritable = new bool[clsRegMap.LoopReg(clsRegMap.MaxLoops)];
        TcpListener mListener;
        Timer mTimer;
        volatile bool mStop;

        public BioController()
        {
            Put(clsRegMap.NumLoopsReg, clsRegMap.Encode(clsRegMap.StdLoops, RegKind.Int, 1));
            Put(clsRegMap.UnitInfoReg, clsRegMap.Encode("R320TCP Bioreactor Controller 1.00", RegKind.Text, clsRegMap.UnitInfoWords));
            mWritable[clsRegMap.LockReg] = true;
            for (int lp = 0; lp < clsRegMap.StdLoops; lp++)
                foreach (clsRegDef def in clsRegMap.LoopItems)
                    for (int w = 0; w < def.Words; w++)
                        mWritable[clsRegMap.LoopReg(lp) + def.Offset + w] = def.Writeable;
            for (int lp = 0; lp < LoopSetup.Length; lp++)
            {
                object[] s = LoopSetup[lp];
                Put(clsRegMap.LoopReg(lp), clsRegMap.Encode(s[0], RegKind.Text, clsRegMap.NameWords));
                Set(lp, "Units", s[1]);
                Set(lp, "PV", s[2]);
                Set(lp, "SP", s[3]);
                Set(lp, "SPLowLim", s[4]);
                Set(lp, "SPHighLim", s[5]);
                Set(lp, "PGain", s[6]);
                Set(lp, "IGain", s[7]);
                Set(lp, "DGain", s[8]);
                Set(lp, "DeadBand", 0f);
                Set(lp, "Mode", 1);
                Set(lp, "CtrlMode", 1);
            }
        }

        public int Port { get { return ((IPEndPoint)mListener.LocalEndpoint).Port; } }

        public void Start(int port)
        {
            mListener = new TcpListener(IPAddress.Loopback, port);
            mListener.Start();
            Thread t = new Thread(AcceptLoop);
            t.IsBackground = true;
            t.Start();
            mTimer = new Timer(_ => Tick(), null, 0, (int)(TickSeconds * 1000));
        }

        static clsRegDef Def(string item)
        {
            return Array.Find(clsRegMap.LoopItems, d => d.Name == item);
        }

        void Put(int reg, ushort[] words)
        {
            lock (Regs)
                Array.Copy(words, 0, Regs, reg, words.Length);
        }

        public object Get(int loop, string item)
        {
            clsRegDef d = Def(item);
            lock (Regs)
                return clsRegMap.Decode(Regs, clsRegMap.LoopReg(loop) + d.Offset, d.Kind, d.Words);
        }

        public void Set(int loop, string item, object value)
        {
            clsRegDef d = Def(item);
            Put(clsRegMap.LoopReg(loop) + d.Offset, clsRegMap.Encode(value, d.Kind, d.Words));
        }

        /// <summary>One control step of every named loop: under control the PV closes on the SP.</summary>
        void Tick()
        {
            lock (Regs)
            {
                for (int lp = 0; lp < LoopSetup.Length; lp++)
                {
                    float pv = (float)Get(lp, "PV"), sp = (float)Get(lp, "SP"), ou = 0f;
                    bool active = (int)Get(lp, "Mode") != 0 && (int)Get(lp, "CtrlMode") != 0 && (int)Get(lp, "Shutdown") == 0;
                    if (active)
                    {
                        float err = sp - pv;
                        if (Math.Abs(err) > (float)Get(lp, "DeadBand"))
                            pv += err * 0.1f;
                        ou = Math.Max(0f, Math.Min(100f, 50f + (float)Get(lp, "PGain") * err));
                    }
                    Set(lp, "PV", pv);
                    Set(lp, "OU", ou);
                    Set(lp, "Total", (float)Get(lp, "Total") + ou * (float)TickSeconds / 60f);
                }
            }
        }

        void AcceptLoop()
        {
            while (!mStop)
            {
                TcpClient client;
                try { client = mListener.AcceptTcpClient(); }
                catch (Exception) { return; }
                Thread t = new Thread(() => Serve(client));
                t.IsBackground = true;
                t.Start();
            }
        }

        void Serve(TcpClient client)
        {
            using (client)
            {
                try
                {
                    NetworkStream s = client.GetStream();
                    while (!mStop)
                    {
                        byte[] head = ReadExact(s, 7);
                        byte[] pdu = ReadExact(s, ((head[4] << 8) | head[5]) - 1);
                        byte[] answer = Answer(pdu);
                        byte[] frame = new byte[7 + answer.Length];
                        Array.Copy(head, frame, 7);
                        frame[4] = (byte)((answer.Length + 1) >> 8);
                        frame[5] = (byte)(answer.Length + 1);
                        Array.Copy(answer, 0, frame, 7, answer.Length);
                        s.Write(frame, 0, frame.Length);
                    }
                }
                catch (IOException) { }
                catch (ObjectDisposedException) { }
            }
        }

        static byte[] ReadExact(Stream s, int count)
        {
            byte[] buf = new byte[count];
            for (int got = 0, n; got < count; got += n)
                if ((n = s.Read(buf, got, count - got)) <= 0)
                    throw new IOException("closed");
            return buf;
        }

        /// <summary>Function 3 (read holding registers), 6 (write one) and 16 (write several).</summary>
        byte[] Answer(byte[] pdu)
        {
            byte fc = pdu[0];
            int start = (pdu[1] << 8) | pdu[2];
            lock (Regs)
            {
                if (fc == 3)
                {
                    int count = (pdu[3] << 8) | pdu[4];
                    if (count < 1 || count > 125 || start + count > Regs.Length)
                        return Error(fc, 2);
                    byte[] a = new byte[2 + 2 * count];
                    a[0] = 3;
                    a[1] = (byte)(2 * count);
                    for (int i = 0; i < count; i++)
                    {
                        a[2 + 2 * i] = (byte)(Regs[start + i] >> 8);
                        a[3 + 2 * i] = (byte)Regs[start + i];
                    }
                    return a;
                }
                ushort[] words;
                if (fc == 6)
                    words = new[] { (ushort)((pdu[3] << 8) | pdu[4]) };
                else if (fc == 16)
                {
                    words = new ushort[(pdu[3] << 8) | pdu[4]];
                    for (int i = 0; i < words.Length; i++)
                        words[i] = (ushort)((pdu[6 + 2 * i] << 8) | pdu[7 + 2 * i]);
                }
                else
                    return Error(fc, 1);
                for (int i = 0; i < words.Length; i++)
                    if (start + i >= Regs.Length || !mWritable[start + i])
                        return Error(fc, 2);
                Array.Copy(words, 0, Regs, start, words.Length);
                ClampSetpoints();
                return fc == 6 ? pdu : new byte[] { 16, pdu[1], pdu[2], pdu[3], pdu[4] };
            }
        }

        /// <summary>A set point is held within its loop's limits.</summary>
        void ClampSetpoints()
        {
            for (int lp = 0; lp < clsRegMap.StdLoops; lp++)
            {
                float sp = (float)Get(lp, "SP"), lo = (float)Get(lp, "SPLowLim"), hi = (float)Get(lp, "SPHighLim");
                if (lo < hi && (sp < lo || sp > hi))
                    Set(lp, "SP", Math.Max(lo, Math.Min(hi, sp)));
            }
        }

        static byte[] Error(byte fc, byte code)
        {
            return new byte[] { (byte)(fc | 0x80), code };
        }

        public void Dispose()
        {
            mStop = true;
            if (mTimer != null) mTimer.Dispose();
            if (mListener != null) mListener.Stop();
        }
    }

    static class Program
    {
        static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : TCPModbusSrv.DefaultPort;
            BioController c = new BioController();
            c.Start(port);
            Console.WriteLine("Bioreactor controller stand-in on 127.0.0.1:" + c.Port);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
