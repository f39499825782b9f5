// Stand-in for the OPC DA server toolkit's managed API: GenericServer (the server's item table),
// DeviceItemValue, OPCAccess, OPCQuality and PropertyDef, as NSPlugin calls them. There is no
// native server: the table lives here and the OPC client stand-in (stubs/Opc/OpcDaNet) serves it.
using System;
using System.Collections.Generic;

public enum OPCAccess : short { READABLE = 1, WRITEABLE = 2, READWRITEABLE = 3 }

public enum OPCQuality : short { BAD = 0, GOOD = 0xC0 }

public class DeviceItemValue
{
    public int Handle;
    public object Value;
}

public class PropertyDef
{
    public int id;
    public string name;
    public string descr;
    public object val;
}

/// <summary>One item of the server's address space.</summary>
public class ServerItem
{
    public int Handle;
    public string ItemID;
    public int AccessRights;
    public object Value;
    public short Quality;
    public DateTime Timestamp;
    public int ScanRate;
}

public class GenericServer
{
    public static int AddItem(int AppItemHandle, string ItemID, int AccessRights, object Value, int Quality, DateTime Timestamp, int ScanRate)
    {
        CopcClientCache cache = Module1.GetCache();
        lock (cache)
        {
            cache.Items[AppItemHandle] = new ServerItem { Handle = AppItemHandle, ItemID = ItemID, AccessRights = AccessRights, Value = Value, Quality = (short)Quality, Timestamp = Timestamp, ScanRate = ScanRate };
        }
        return 0;
    }

    public static int SetItemValue(int AppItemHandle, object Value, short Quality, DateTime Timestamp)
    {
        CopcClientCache cache = Module1.GetCache();
        lock (cache)
        {
            ServerItem item;
            if (!cache.Items.TryGetValue(AppItemHandle, out item))
                return unchecked((int)0xC0040008); // OPC_E_INVALIDHANDLE
            item.Value = Value;
            item.Quality = Quality;
            item.Timestamp = Timestamp;
        }
        return 0;
    }
}
