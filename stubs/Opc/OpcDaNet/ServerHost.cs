// Stand-in for the OPC DA client library OPCDA.NET: the part that a COM server process would do.
// There is no COM here, so the one server this machine has, the project's own TCP Modbus server
// (ProgID below), runs in-process: the first client starts it the way the native server host
// does (CrtImplementationDetails' AppWrapper: mciInit → NSPlugin.AppPlugin → CreateServerItems), the last one to
// disconnect shuts it down. Its address space is the toolkit's item table (Module1's cache).
using System;

namespace OPCDA.NET
{
    internal static class ServerHost
    {
        public const string ProgID = "NBS.R320TCPModbus.1";

        static readonly object Sync = new object();
        static int Clients;
        public static DateTime StartTime;

        public static bool IsLocal(string Machine)
        {
            return string.IsNullOrEmpty(Machine) || Machine == "." || Machine == "127.0.0.1"
                || string.Equals(Machine, "localhost", StringComparison.OrdinalIgnoreCase)
                || string.Equals(Machine, Environment.MachineName, StringComparison.OrdinalIgnoreCase);
        }

        public static int Attach(string progId)
        {
            if (!string.Equals(progId, ProgID, StringComparison.OrdinalIgnoreCase))
                return OPC.HRESULTS.REGDB_E_CLASSNOTREG;
            lock (Sync)
            {
                if (Clients == 0)
                {
                    Module1.ResetCache(ProgID);
                    try
                    {
                        AppWrapper.mciInit();
                        AppWrapper.createDlg2(new AppCallback());
                        int hr = AppWrapper.m_drv.CreateServerItems("");
                        if (OPC.HRESULTS.Failed(hr))
                        {
                            AppWrapper.m_drv = null;
                            return hr;
                        }
                    }
                    catch (Exception)
                    {
                        AppWrapper.m_drv = null;
                        return OPC.HRESULTS.E_FAIL;
                    }
                    StartTime = DateTime.Now;
                }
                Clients++;
                return OPC.HRESULTS.S_OK;
            }
        }

        public static void Detach()
        {
            lock (Sync)
            {
                if (--Clients == 0)
                {
                    AppWrapper.mciShutdownSignal();
                    AppWrapper.m_drv = null;
                }
            }
        }

        public static ServerItem Find(string ItemID)
        {
            CopcClientCache cache = Module1.GetCache();
            lock (cache)
            {
                foreach (ServerItem item in cache.Items.Values)
                    if (item.ItemID == ItemID)
                        return item;
            }
            return null;
        }
    }
}
