using System;

public partial class AppWrapper
{
    // write a message of the server host into the plug-in's event log (type = its LogType level)
    static unsafe int hlpLogEvent(int type, char* txt)
    {
        if (TCPModbus.TCPModbusSrv.Logger == null)
            return 1;
        TCPModbus.TCPModbusSrv.Logger.LogEvent((NSPlugin.clsQUAVOVEXEventLogger.LogType)type, NSPlugin.clsQUAVOVEXEventLogger.LogTargets.FILE, new string(txt));
        return 0;
    }
}
