using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using NSPlugin;

namespace TCPModbus
{
    /// <summary>
    /// Reads TCPModbusOPC.xml as PelteVik writes it: SYSCONFIG (logoption = the log filter level),
    /// then one TCP_DEVICE per controller with the items DeviceName, DeviceID, HostName and TCPPort
    /// and a LOOPS list whose keys are the 0-based loop numbers and whose values are the loop names.
    /// </summary>
    public class clsCfgRdr
    {
        string msCfgFile;

        public Dictionary<int, clsTCPController> TCPControllers = new Dictionary<int, clsTCPController>();

        public clsCfgRdr(string CfgFile)
        {
            msCfgFile = CfgFile;
        }

        public void ReadCfgFile()
        {
            TCPControllers.Clear();
            try
            {
                XmlDocument doc = new XmlDocument();
                doc.XmlResolver = null;
                doc.Load(msCfgFile);

                foreach (XmlElement item in doc.SelectNodes("/DEVICE_TABLE/SYSCONFIG/item"))
                    if (item.GetAttribute("key") == "logoption" && TCPModbusSrv.Logger != null)
                        TCPModbusSrv.Logger.FilterLevel = (clsQUAVOVEXEventLogger.LogType)int.Parse(item.GetAttribute("value"));

                foreach (XmlElement dev in doc.SelectNodes("/DEVICE_TABLE/TCP_DEVICE"))
                {
                    clsTCPController Cntrl = new clsTCPController();
                    int num;
                    foreach (XmlElement item in dev.SelectNodes("item"))
                    {
                        string val = item.GetAttribute("value");
                        switch (item.GetAttribute("key"))
                        {
                            case "DeviceName": Cntrl.ControllerName = val; break;
                            case "DeviceID": if (int.TryParse(val, out num)) Cntrl.ControllerID = num; break;
                            case "HostName": Cntrl.HostName = val; break;
                            case "TCPPort": if (int.TryParse(val, out num)) Cntrl.TCPPort = num; break;
                        }
                    }
                    foreach (XmlElement item in dev.SelectNodes("LOOPS/item"))
                        if (int.TryParse(item.GetAttribute("key"), out num))
                            Cntrl.Loops[item.GetAttribute("value")] = new clsQUAVOVEXLoop(item.GetAttribute("value"), num);
                    TCPControllers[Cntrl.ControllerID] = Cntrl;
                }
            }
            catch (Exception ex)
            {
                if (TCPModbusSrv.Logger != null)
                    TCPModbusSrv.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Error reading " + msCfgFile + " - " + ex.Message);
            }
        }
    }
}
