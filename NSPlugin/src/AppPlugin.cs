using System;

namespace NSPlugin
{
    /// <summary>Creates one server item; the signature of GenericServer.AddItem.</summary>
    public delegate int AddItem(int AppItemHandle, string ItemID, int AccessRights, object Value, int Quality, DateTime Timestamp, int ScanRate);

    /// <summary>Asks the server host which instance (ProgID) it runs as.</summary>
    public delegate string GetServerInstanceInfo();

    /// <summary>
    /// The plug-in as the OPC server host sees it (through CrtImplementationDetails' AppWrapper): it makes the adapter,
    /// which reads TCPModbusOPC.xml, and hands the host's calls on to it.
    /// </summary>
    public class AppPlugin
    {
        clsQUAVOVEXGenAdapter moAdapter = new clsQUAVOVEXGenAdapter(new GenericServer());
        GetServerInstanceInfo mGetInstanceInfo;

        public void DefineCallbacks2(GetServerInstanceInfo dlg)
        {
            mGetInstanceInfo = dlg;
            if (TCPModbus.TCPModbusSrv.Logger != null)
                TCPModbus.TCPModbusSrv.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, clsQUAVOVEXEventLogger.LogTargets.FILE, "Server instance " + dlg());
        }

        public int CreateServerItems(string pszParams)
        {
            return moAdapter.CreateServerItems(pszParams);
        }

        public int WriteItems(DeviceItemValue[] values, ref int[] errors)
        {
            return moAdapter.WriteItems(values, ref errors);
        }

        public void ShutdownSignal()
        {
            moAdapter.ShutdownSignal();
        }

        /// <summary>Nothing to do: the adapter's thread copies every item from the controllers once a second.</summary>
        public int RefreshItems(int[] AppHandles)
        {
            return 0;
        }

        public int GetPropertyValue(int ItemHandle, int PropID, ref object Value)
        {
            return moAdapter.GetPropertyValue(ItemHandle, PropID, ref Value);
        }

        /// <summary>No item has properties of its own, so no property has an item ID.</summary>
        public string LookupItemID(int ClientAppHandle, string FullItemID, int PropertyID)
        {
            return null;
        }

        /// <summary>Item IDs are the browse path joined with '.' (Controller.Loop.Item).</summary>
        public int BrowseGetFullItemID(string ItemDataID, string CurrentBranch, ref string ItemID)
        {
            ItemID = CurrentBranch == "" ? ItemDataID : CurrentBranch + "." + ItemDataID;
            return 0;
        }
    }
}
