// A stand-in for SQL Server (named instance, default SQLEXPRESS): it answers the SQL Browser (SSRP) query on
// UDP 127.0.0.1:1434 with its TCP port, speaks TDS 7.4 on 127.0.0.1 (PRELOGIN without encryption, LOGIN7,
// SQL batches, sp_executesql RPCs) and keeps each database as one SQLite file in the data folder.
// Start: dotnet stubs/SqlServer/bin/SqlServer.dll [--port 1433] [--data DIR] [--instance SQLEXPRESS]
// (the data folder defaults to $SQLSTANDIN_DATA, else bin/data beside the program).
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace SqlServerStandIn
{
    static class Program
    {
        public static int Port = 1433;
        public static string Instance = "SQLEXPRESS";

        static void Main(string[] args)
        {
            string data = Environment.GetEnvironmentVariable("SQLSTANDIN_DATA");
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                if (args[i] == "--port") Port = int.Parse(args[i + 1]);
                else if (args[i] == "--data") data = args[i + 1];
                else if (args[i] == "--instance") Instance = args[i + 1];
            }
            Engine.Init(string.IsNullOrEmpty(data) ? Path.Combine(AppContext.BaseDirectory, "data") : data);
            var listener = new TcpListener(IPAddress.Loopback, Port);
            listener.Start();
            new Thread(Browser) { IsBackground = true }.Start();
            Console.WriteLine("SQL Server stand-in: tcp 127.0.0.1:" + Port + ", instance " + Instance + ", data " + Engine.DataDir);
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                new Thread(() => new Session(client).Run()) { IsBackground = true }.Start();
            }
        }

        /// <summary>SQL Browser: 0x02/0x03 (all instances) or 0x04 + instance name; the answer is 0x05, length, text.</summary>
        static void Browser()
        {
            using var udp = new UdpClient(new IPEndPoint(IPAddress.Loopback, 1434));
            while (true)
            {
                IPEndPoint from = null;
                byte[] q = udp.Receive(ref from);
                if (q.Length == 0 || q[0] < 2 || q[0] > 4) continue;
                if (q[0] == 4 && !Encoding.ASCII.GetString(q, 1, q.Length - 1).TrimEnd('\0').Equals(Instance, StringComparison.OrdinalIgnoreCase)) continue;
                string text = "ServerName;" + Environment.MachineName + ";InstanceName;" + Instance + ";IsClustered;No;Version;15.0.2000.5;tcp;" + Port + ";;";
                byte[] answer = new byte[3 + text.Length];
                answer[0] = 5;
                answer[1] = (byte)text.Length;
                answer[2] = (byte)(text.Length >> 8);
                Encoding.ASCII.GetBytes(text, 0, text.Length, answer, 3);
                udp.Send(answer, answer.Length, from);
            }
        }
    }

    /// <summary>One client connection: reads TDS messages and answers each one.</summary>
    class Session
    {
        readonly TcpClient client;
        readonly NetworkStream stream;
        int packetSize = 4096;
        string loginDatabase = "master";
        public string Database = "master";
        public bool FmtOnly, BrowseMode;

        public Session(TcpClient c) { client = c; stream = c.GetStream(); }

        public void Run()
        {
            try
            {
                while (true)
                {
                    byte type = 0, status = 0;
                    var message = new MemoryStream();
                    do
                    {
                        byte[] header = ReadExactly(8);
                        byte[] body = header == null ? null : ReadExactly(((header[2] << 8) | header[3]) - 8);
                        if (body == null) return;
                        type = header[0];
                        status = header[1];
                        message.Write(body);
                    } while ((status & 1) == 0);
                    byte[] data = message.ToArray();
                    if ((status & 0x18) != 0) { FmtOnly = BrowseMode = false; Database = loginDatabase; }
                    var w = new Tds();
                    try
                    {
                        switch (type)
                        {
                            case 0x12: Prelogin(w); break;
                            case 0x10: Login(data, w); break;
                            case 0x01:
                                int start = (int)BitConverter.ToUInt32(data, 0);
                                Engine.Batch(this, Encoding.Unicode.GetString(data, start, data.Length - start), null, w, false);
                                break;
                            case 0x03: Rpc(data, w); break;
                            case 0x06: w.Done(0xFD, 0x20, 0, 0); break;
                            default: w.Done(0xFD, 0, 0, 0); break;
                        }
                    }
                    catch (Exception e) when (!(e is IOException))
                    {
                        Console.WriteLine(e);
                        w = new Tds();
                        w.Error(50000, e.Message, 16);
                        w.Done(0xFD, 2, 0, 0);
                    }
                    Send(w.ToArray());
                }
            }
            catch (IOException) { }
            catch (Exception e) { Console.WriteLine(e); }
            finally { client.Close(); }
        }

        byte[] ReadExactly(int n)
        {
            byte[] b = new byte[n];
            for (int got = 0; got < n;)
            {
                int r = stream.Read(b, got, n - got);
                if (r == 0) return null;
                got += r;
            }
            return b;
        }

        void Send(byte[] payload)
        {
            int chunk = packetSize - 8, id = 1;
            for (int off = 0; off == 0 || off < payload.Length; off += chunk)
            {
                int len = Math.Min(chunk, payload.Length - off);
                byte[] p = new byte[len + 8];
                p[0] = 4;
                p[1] = (byte)(off + len >= payload.Length ? 1 : 0);
                p[2] = (byte)((len + 8) >> 8);
                p[3] = (byte)(len + 8);
                p[6] = (byte)id++;
                Array.Copy(payload, off, p, 8, len);
                stream.Write(p, 0, p.Length);
                if (payload.Length == 0) break;
            }
        }

        static void Prelogin(Tds w)
        {
            // VERSION, ENCRYPTION = NOT_SUP, INSTOPT, THREADID, MARS, terminator
            byte[][] values = { new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[4], new byte[] { 0 } };
            int offset = values.Length * 5 + 1;
            for (int i = 0; i < values.Length; i++)
            {
                w.Byte((byte)i); w.Byte((byte)(offset >> 8)); w.Byte((byte)offset);
                w.Byte(0); w.Byte((byte)values[i].Length);
                offset += values[i].Length;
            }
            w.Byte(0xFF);
            foreach (byte[] v in values) w.Bytes(v);
        }

        void Login(byte[] d, Tds w)
        {
            packetSize = Math.Clamp((int)BitConverter.ToUInt32(d, 8), 512, 32767);
            string user = Field(d, 40);
            string db = Field(d, 68);
            if (db.Length == 0) db = "master";
            if (!Engine.Exists(db))
            {
                w.Error(4060, "Cannot open database \"" + db + "\" requested by the login. The login failed.", 11);
                w.Error(18456, "Login failed for user '" + user + "'.", 14);
                w.Done(0xFD, 2, 0, 0);
                return;
            }
            loginDatabase = Database = db;
            w.EnvChange(1, db, "master");
            w.Token(0xE3, t => { t.Byte(7); t.Byte(5); t.Bytes(new byte[] { 0x09, 0x04, 0xD0, 0x00, 0x34 }); t.Byte(0); });
            w.EnvChange(4, packetSize.ToString(), "4096");
            w.Token(0xAD, t => { t.Byte(1); t.Bytes(new byte[] { 0x74, 0, 0, 4 }); t.BVarChar("Microsoft SQL Server"); t.Bytes(new byte[] { 15, 0, 0x07, 0xD0 }); });
            w.Done(0xFD, 0, 0, 0);
        }

        static string Field(byte[] d, int at) => Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, at), 2 * BitConverter.ToUInt16(d, at + 2));

        void Rpc(byte[] d, Tds w)
        {
            int p = (int)BitConverter.ToUInt32(d, 0);
            int nameLength = BitConverter.ToUInt16(d, p); p += 2;
            string proc;
            if (nameLength == 0xFFFF) { proc = BitConverter.ToUInt16(d, p) == 10 ? "sp_executesql" : "unknown"; p += 2; }
            else { proc = Encoding.Unicode.GetString(d, p, nameLength * 2); p += nameLength * 2; }
            p += 2;
            var values = new System.Collections.Generic.List<(string, object)>();
            while (p < d.Length && d[p] != 0xFF && d[p] != 0x80)
            {
                int n = d[p++];
                string name = Encoding.Unicode.GetString(d, p, n * 2);
                p += n * 2 + 1;
                values.Add((name, Tds.ReadValue(d, ref p)));
            }
            if (proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
                Engine.Batch(this, (string)values[0].Item2, values.Count > 2 ? values.GetRange(2, values.Count - 2) : null, w, true);
            else
                Engine.Batch(this, proc, values, w, true);
            w.Byte(0x79); w.Int(0);
            w.Done(0xFE, 0, 0, 0);
        }
    }
}
