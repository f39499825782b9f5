using System;
using System.IO;
using NSPlugin;

namespace TCPModbus
{
    /// <summary>Settings and the event log shared by the TCP Modbus classes.</summary>
    public static class TCPModbusSrv
    {
        /// <summary>The Modbus TCP port a controller listens on unless the configuration names another.</summary>
        public const int DefaultPort = 502;

        public static string LogDir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Logs");

        public static clsQUAVOVEXEventLogger Logger;

        public static void CreateLogDir()
        {
            Directory.CreateDirectory(LogDir);
            if (Logger == null)
                Logger = new clsQUAVOVEXEventLogger(Path.Combine(LogDir, "TCPModbusOPC.log"), "TCPModbus OPC Server log started ");
        }
    }
}
