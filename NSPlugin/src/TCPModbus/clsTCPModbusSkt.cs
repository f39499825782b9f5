using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Threading;
using NSPlugin;

namespace TCPModbus
{
    /// <summary>
    /// Talks Modbus TCP to one controller. A background thread connects, polls the controller's
    /// fixed items and every configured loop once a second into the items, and reconnects after a
    /// failure; while the controller cannot be reached every item has BAD quality. Made from a
    /// name, ID and host only (PelteVik's probe), it first reads the loop names off the controller.
    /// </summary>
    public class clsTCPModbusSkt : IDisposable
    {
        const int PollMs = 1000;
        const int TimeoutMs = 2000;
        const byte UnitID = 1;

        public clsTCPController Controller;
        public bool Scaleup;
        public bool Connected;
        public int TCPPort;

        TcpClient mClient;
        NetworkStream mStream;
        readonly object mIoLock = new object();
        ushort mTransID;
        bool mDiscover;
        bool mDownLogged;
        volatile bool mStop;

        public clsTCPModbusSkt(clsTCPController Cntrl)
        {
            Controller = Cntrl;
            Start();
        }

        public clsTCPModbusSkt(string Name, int ID, string HostName, int Port = TCPModbusSrv.DefaultPort)
        {
            Controller = new clsTCPController();
            Controller.ControllerName = Name;
            Controller.ControllerID = ID;
            Controller.HostName = HostName;
            Controller.TCPPort = Port;
            mDiscover = true;
            Start();
        }

        void Start()
        {
            TCPPort = Controller.TCPPort;
            Thread t = new Thread(PollThread);
            t.IsBackground = true;
            t.Name = "TCPModbus " + Controller.ControllerName;
            t.Start();
        }

        IEnumerable<clsNBSOPCItem> FixedItems()
        {
            return new[] { Controller.UnitInfo, Controller.NUMOFLOOPS, Controller.OITLocked };
        }

        void PollThread()
        {
            while (!mStop)
            {
                try
                {
                    if (mStream == null)
                        Open();
                    Poll();
                    Connected = true;
                    mDownLogged = false;
                }
                catch (Exception ex)
                {
                    Close();
                    SetQuality(OPCQuality.BAD);
                    if (!mDownLogged && TCPModbusSrv.Logger != null)
                        TCPModbusSrv.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Controller " + Controller.ControllerName + " at " + Controller.HostName + ":" + TCPPort + " - " + ex.Message);
                    mDownLogged = true;
                }
                for (int i = 0; i < PollMs / 100 && !mStop; i++)
                    Thread.Sleep(100);
            }
        }

        void Open()
        {
            TcpClient client = new TcpClient();
            try
            {
                if (!client.ConnectAsync(Controller.HostName, TCPPort).Wait(TimeoutMs))
                    throw new IOException("no answer");
            }
            catch (AggregateException ex)
            {
                client.Close();
                throw ex.InnerException;
            }
            catch
            {
                client.Close();
                throw;
            }
            client.ReceiveTimeout = TimeoutMs;
            client.SendTimeout = TimeoutMs;
            lock (mIoLock)
            {
                mClient = client;
                mStream = client.GetStream();
            }
            if (mDiscover)
            {
                // the controller knows its loops: a loop with a name is in use
                int numLoops = (int)clsRegMap.Decode(ReadRegisters(clsRegMap.NumLoopsReg, 1), 0, RegKind.Int, 1);
                for (int i = 0; i < numLoops; i++)
                {
                    string name = (string)clsRegMap.Decode(ReadRegisters(clsRegMap.LoopReg(i), clsRegMap.NameWords), 0, RegKind.Text, clsRegMap.NameWords);
                    if (name != "" && !Controller.Loops.ContainsKey(name))
                        Controller.Loops.Add(name, new clsQUAVOVEXLoop(name, i));
                }
                mDiscover = false;
            }
        }

        void Poll()
        {
            ushort[] regs = ReadRegisters(0, clsRegMap.HeaderWords);
            foreach (clsNBSOPCItem item in FixedItems())
                Update(item, regs, 0);
            Scaleup = (int)Controller.NUMOFLOOPS.ItemValue > clsRegMap.StdLoops;

            foreach (clsQUAVOVEXLoop Lp in Controller.Loops.Values)
            {
                int baseReg = clsRegMap.LoopReg(Lp.LoopNum);
                try
                {
                    regs = ReadRegisters(baseReg, clsRegMap.LoopWords);
                    foreach (clsNBSOPCItem item in Lp.OPCItems.Values)
                        Update(item, regs, baseReg);
                }
                catch (clsModbusException)
                {
                    // the controller answered but refused this loop: only its items go bad
                    foreach (clsNBSOPCItem item in Lp.OPCItems.Values)
                        item.Quality = OPCQuality.BAD;
                }
            }
        }

        static void Update(clsNBSOPCItem item, ushort[] regs, int baseReg)
        {
            item.ItemValue = clsRegMap.Decode(regs, item.Register - baseReg, item.Kind, item.Words);
            item.TimeStamp = DateTime.Now;
            item.Quality = OPCQuality.GOOD;
        }

        void SetQuality(OPCQuality q)
        {
            foreach (clsNBSOPCItem item in FixedItems())
                item.Quality = q;
            foreach (clsQUAVOVEXLoop Lp in Controller.Loops.Values)
                foreach (clsNBSOPCItem item in Lp.OPCItems.Values)
                    item.Quality = q;
        }

        /// <summary>Writes "Loop.Item" or a fixed item ("Lock") to the controller.</summary>
        public void WriteTCPModbusItem(string Name, object Value)
        {
            clsNBSOPCItem item = null;
            foreach (clsNBSOPCItem f in FixedItems())
                if (f.Name == Name)
                    item = f;
            if (item == null)
            {
                int dot = Name.IndexOf('.');
                item = Controller.Loops[Name.Substring(0, dot)].OPCItems[Name.Substring(dot + 1)];
            }
            if (!item.Writeable)
                throw new InvalidOperationException(Name + " is read only");
            WriteRegisters(item.Register, clsRegMap.Encode(Value, item.Kind, item.Words));
        }

        public ushort[] ReadRegisters(int Start, int Count)
        {
            byte[] resp = Transact(new byte[] { 3, (byte)(Start >> 8), (byte)Start, (byte)(Count >> 8), (byte)Count });
            if (resp.Length < 2 + 2 * Count || resp[1] != 2 * Count)
                throw new IOException("short answer");
            ushort[] regs = new ushort[Count];
            for (int i = 0; i < Count; i++)
                regs[i] = (ushort)((resp[2 + 2 * i] << 8) | resp[3 + 2 * i]);
            return regs;
        }

        public void WriteRegisters(int Start, ushort[] Regs)
        {
            byte[] pdu = new byte[6 + 2 * Regs.Length];
            pdu[0] = 16;
            pdu[1] = (byte)(Start >> 8);
            pdu[2] = (byte)Start;
            pdu[3] = (byte)(Regs.Length >> 8);
            pdu[4] = (byte)Regs.Length;
            pdu[5] = (byte)(2 * Regs.Length);
            for (int i = 0; i < Regs.Length; i++)
            {
                pdu[6 + 2 * i] = (byte)(Regs[i] >> 8);
                pdu[7 + 2 * i] = (byte)Regs[i];
            }
            Transact(pdu);
        }

        /// <summary>Sends one request (MBAP header + PDU) and returns the answer's PDU.</summary>
        byte[] Transact(byte[] pdu)
        {
            lock (mIoLock)
            {
                if (mStream == null)
                    throw new IOException("not connected");
                mTransID++;
                byte[] frame = new byte[7 + pdu.Length];
                frame[0] = (byte)(mTransID >> 8);
                frame[1] = (byte)mTransID;
                frame[4] = (byte)((pdu.Length + 1) >> 8);
                frame[5] = (byte)(pdu.Length + 1);
                frame[6] = UnitID;
                Array.Copy(pdu, 0, frame, 7, pdu.Length);
                mStream.Write(frame, 0, frame.Length);

                byte[] head = ReadExact(7);
                byte[] resp = ReadExact(((head[4] << 8) | head[5]) - 1);
                if (((head[0] << 8) | head[1]) != mTransID || resp.Length < 2)
                    throw new IOException("answer out of step");
                if ((resp[0] & 0x80) != 0)
                    throw new clsModbusException(resp[1]);
                return resp;
            }
        }

        byte[] ReadExact(int Count)
        {
            byte[] buf = new byte[Count];
            int got = 0;
            while (got < Count)
            {
                int n = mStream.Read(buf, got, Count - got);
                if (n <= 0)
                    throw new IOException("connection closed");
                got += n;
            }
            return buf;
        }

        void Close()
        {
            Connected = false;
            lock (mIoLock)
            {
                if (mClient != null)
                    mClient.Close();
                mClient = null;
                mStream = null;
            }
        }

        public void Dispose()
        {
            mStop = true;
            Close();
        }
    }

    /// <summary>A Modbus exception answer (the controller refused the request).</summary>
    public class clsModbusException : Exception
    {
        public int Code;

        public clsModbusException(int Code) : base("Modbus exception " + Code)
        {
            this.Code = Code;
        }
    }
}
