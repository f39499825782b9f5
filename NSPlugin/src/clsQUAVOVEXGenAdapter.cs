using System;
using System.Collections.Generic;
using Microsoft.VisualBasic;
using System.Threading;
using System.Xml;
using TCPModbus;

namespace NSPlugin
{
    /// <summary>
    /// Links the generic OPC server to the Modbus controllers. It builds one server item per
    /// configured value, then copies values from the controllers to the server once a second on a
    /// background thread.
    /// </summary>
    public class clsQUAVOVEXGenAdapter : IDisposable
    {
        GenericServer Svr;
        ConfigData Config;
                
        Thread myThread;
        bool StopThread;
        clsCfgRdr moTCPCfg = null;
        Dictionary<Int32, clsTCPModbusSkt> moMBSockets = null;
        long RefreshCount = 0;
        #region " IDisposable Support "
        private bool disposedValue; // To detect redundant calls
        #endregion

        public clsQUAVOVEXGenAdapter(GenericServer ServerRef)
        {
            Svr = ServerRef;
            TCPModbusSrv.CreateLogDir();
            if (TCPModbusSrv.Logger != null)
                TCPModbusSrv.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, clsQUAVOVEXEventLogger.LogTargets.FILE, "NSPlugin Startup - " + Convert.ToString(DateAndTime.Now) + "\r\n");
            moMBSockets = new Dictionary<Int32, clsTCPModbusSkt>();
            // The configuration file is read once, here. Items created later always reflect this
            // snapshot.
            moTCPCfg = new clsCfgRdr(My.MyProject.Application.Info.DirectoryPath + "\\TCPModbusOPC.xml");
            moTCPCfg.ReadCfgFile();
        }

        /// <summary>
        /// Server item handles are the array indexes into Config.Items. The counting pass and the
        /// creating pass must visit controllers, loops and items in the same order and number, or
        /// indexes run past the array.
        /// </summary>
        public int CreateServerItems(string pszParams)
        {
            try //the whole process of creating our address space in the server
            {
                int NumItems = 0;
                moMBSockets.Clear();
                foreach (int ControllerID in moTCPCfg.TCPControllers.Keys)
                {
                    clsTCPModbusSkt TSkt = new clsTCPModbusSkt(moTCPCfg.TCPControllers[ControllerID]);
                    moMBSockets.Add(ControllerID, TSkt);
                    // Three fixed items per controller: unit information, number of loops, and
                    // lock.
                    NumItems += 3; 
                    foreach (string LoopName in moTCPCfg.TCPControllers[ControllerID].Loops.Keys)
                    {
                        foreach (string ItemName in moTCPCfg.TCPControllers[ControllerID].Loops[LoopName].OPCItems.Keys)
                            NumItems += 1;
                    }
                }

                //create ITEM LIST
                if (NumItems == 0)
                    return 0;

                // With no items, Config stays null and no refresh thread starts. WriteItems and
                // the property queries would then fail on Config.
                Config = new ConfigData(NumItems);
                
                Int32 TmpInt = 0;
                OPCAccess TmpAcc;
                string ControllerName;

                foreach (clsTCPController Cntrl in moTCPCfg.TCPControllers.Values)
                {
                    ControllerName = Cntrl.ControllerName;

                    Config.Items[TmpInt] = Config.NewItem(ControllerName + "." + Cntrl.UnitInfo.Name, Cntrl.ControllerID, OPCAccess.READABLE, null, OPCQuality.BAD);
                    // The access value 1 here is read only, matching READABLE.
                    GenericServer.AddItem(TmpInt, Config.Items[TmpInt].name, 1, Config.Items[TmpInt].Value, 0, DateTime.Now, 1000);
                    TmpInt += 1;

                    Config.Items[TmpInt] = Config.NewItem(ControllerName + "." + Cntrl.NUMOFLOOPS.Name, Cntrl.ControllerID, OPCAccess.READABLE, null, OPCQuality.BAD);
                    GenericServer.AddItem(TmpInt, Config.Items[TmpInt].name, 1, Config.Items[TmpInt].Value, 0, DateTime.Now, 1000);
                    TmpInt += 1;

                    Config.Items[TmpInt] = Config.NewItem(ControllerName + "." + Cntrl.OITLocked.Name, Cntrl.ControllerID, OPCAccess.READWRITEABLE, null, OPCQuality.BAD);
                    // The access value 3 here is read/write, matching READWRITEABLE.
                    GenericServer.AddItem(TmpInt, Config.Items[TmpInt].name, 3, Config.Items[TmpInt].Value, 0, DateTime.Now, 1000);
                    TmpInt += 1;

                    foreach (string LoopName in Cntrl.Loops.Keys)
                    {
                        foreach (string ItemName in Cntrl.Loops[LoopName].OPCItems.Keys)
                        {
                            if (Cntrl.Loops[LoopName].OPCItems[ItemName].Writeable)
                                TmpAcc = OPCAccess.READWRITEABLE;
                            else
                                TmpAcc = OPCAccess.READABLE;
                            // Names take the form Controller.Loop.Item. RefreshThread and
                            // WriteItems split them on '.', so controller and loop names must not
                            // contain a dot.
                            Config.Items[TmpInt] = Config.NewItem(ControllerName + "." + LoopName + "." + ItemName, Cntrl.ControllerID, TmpAcc, null, OPCQuality.BAD);
                            GenericServer.AddItem(TmpInt, Config.Items[TmpInt].name, (short) TmpAcc, Config.Items[TmpInt].Value, 0, DateTime.Now, 1000);
                            TmpInt += 1;
                        }
                    }
                }

                StopThread = false;
                myThread = new Thread(RefreshThread);
                myThread.Name = "TCPModbus Update Thread";
                myThread.Start();
            }
            catch (Exception ex)
            {
               
                if (TCPModbusSrv.Logger != null)
                    TCPModbusSrv.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Error in CreateServerItems - " + ex.ToString() + "\r\n");
                // This is the standard COM E_FAIL code.
                return (int)(-2147467259);
            }
            return 0;           
        }

        /// <summary>
        /// Sets the stop flag and then waits one second, the same as one refresh period. There is
        /// no join, so the thread may still be finishing its current pass when the sockets are
        /// disposed.
        /// </summary>
        public void ShutdownSignal()
        {
            StopThread = true;
            Thread.Sleep(1000);

            if (moMBSockets != null)
            {
                foreach (clsTCPModbusSkt Skt in moMBSockets.Values)
                {
                    Skt.Dispose();
                }
                moMBSockets = null;
            }
        }

        public int WriteItems(DeviceItemValue[] values, ref int[] errors)
        {
            errors = new int[values.Length];
            long i;
            for (i = 0; i <= values.Length - 1; i++)
               errors[i] = 0;

            int ControllerID = 0;
            clsTCPController Controller;
            int svrHandle;
            string LongName = "";
            int TmpInt;
            for (i = 0; i <= values.Length - 1; i++)
            {
                try
                {
                    svrHandle = values[i].Handle;
                    // For every item, handle holds the controller ID, not its position in the
                    // array.
                    ControllerID = Config.Items[svrHandle].handle;
                    if (moTCPCfg.TCPControllers.ContainsKey(ControllerID))
                    {
                        Controller = moTCPCfg.TCPControllers[ControllerID];                        
                        LongName = Config.Items[svrHandle].name;
                        TmpInt = Strings.InStr(LongName, ".", CompareMethod.Binary);
                        if (TmpInt > 1)
                        {
                            // Drops the controller prefix so the socket receives "Loop.Item" or
                            // the fixed item name. For example, "C1.L2.SP" becomes "L2.SP".
                            LongName = Strings.Right(LongName, (int)(Strings.Len(LongName) - TmpInt));
                            if (moMBSockets.ContainsKey(ControllerID))
                                moMBSockets[ControllerID].WriteTCPModbusItem(LongName, values[i].Value);
                        }
                    }
                }
                catch (Exception ex)
                {

                    if (TCPModbusSrv.Logger != null)
                        TCPModbusSrv.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Error in WriteItems - " + ex.ToString() + "\r\n");
                    errors[i] = (int) (-2147467259);
                }
            }

            // The result is always 0. Each failure is reported per item through errors.
            return 0;
        }

        public int QueryProperties(int ItemHandle, ref int numProp, ref int[] IDs, ref string[] Names, ref string[] Descriptions, ref object[] Values)
        {
            if (Config.Items[ItemHandle].itemDefs.properties == null)
            {
                numProp = 0;
                IDs = null;
                Names = null;
                Descriptions = null;
                Values = null;
                // 1 is returned when the item has no properties. NewItem never fills in
                // properties, so that is the normal case.
                return 1;
            }
            else
            {
                numProp = Config.Items[ItemHandle].itemDefs.properties.Length;
                IDs = new int[numProp];
                Names = new string[numProp];
                Descriptions = new string[numProp];
                Values = new object[numProp];

                int i;
                for (i = 0; i <= numProp - 1; i++)
                {
                    IDs[i] = Config.Items[ItemHandle].itemDefs.properties[i].id;
                    Names[i] = Config.Items[ItemHandle].itemDefs.properties[i].name;
                    Descriptions[i] = Config.Items[ItemHandle].itemDefs.properties[i].descr;
                    Values[i] = Config.Items[ItemHandle].itemDefs.properties[i].val;
                }
                return 0;
            }
        }

        public int GetPropertyValue(int ItemHandle, int pID, ref object Value)
        {
            Value = null;
            if (Config.Items[ItemHandle].itemDefs.properties == null)
                return 1;
            else
            {
                int numProp = Config.Items[ItemHandle].itemDefs.properties.Length;
                int i;
                for (i = 0; i <= numProp - 1; i++)
                    if (pID == Config.Items[ItemHandle].itemDefs.properties[i].id)
                    {
                        Value = Config.Items[ItemHandle].itemDefs.properties[i].val;
                        return 0;
                    }
                // This error code is returned when the item has properties but none carries the
                // requested ID.
                return (int) -1073479165;
            }
        }

        /// <summary>
        /// Runs until StopThread is set. Each pass copies the latest controller values into every
        /// server item, and an error in one pass is logged before the next pass starts.
        /// </summary>
        void RefreshThread()
        {
            while (StopThread == false)
            {
                // LoopName and ItemName are reset on every pass. Within a pass they keep their
                // last values between items when a name has fewer parts.
                Int32 ControllerID = -1;
                string ControllerName;
                string LoopName = ""; 
                string ItemName = "";
                try
                {
                    Int32 TmpInt;
                    for (Int32 i = 0; i <= Information.UBound(Config.Items, 1); i++)
                    {
                        ControllerID = Config.Items[i].handle;
                        ControllerName = Config.Items[i].name;
                        TmpInt = Strings.InStr(ControllerName, ".", CompareMethod.Binary);
                        if (TmpInt > 1)
                        {
                            ControllerName = Strings.Right(ControllerName, (int)(Strings.Len(ControllerName) - TmpInt));
                            TmpInt = Strings.InStr(ControllerName, ".", CompareMethod.Binary);
                            if (TmpInt > 1)
                            {
                                LoopName = Strings.Left(ControllerName, (int)(TmpInt - 1));
                                ItemName = Strings.Right(ControllerName, (int)(Strings.Len(ControllerName) - TmpInt));
                            }
                            else
                                ItemName = ControllerName;
                        }
                        if (moTCPCfg.TCPControllers.ContainsKey(ControllerID))
                        {
                            clsTCPController Cntrl = moTCPCfg.TCPControllers[ControllerID];
                            clsNBSOPCItem TmpItem;
                            
                            // The fixed item names are compared against strings written directly
                            // in the code. They must match the Name values the configuration gives
                            // UnitInfo, NUMOFLOOPS and OITLocked, or those items are never
                            // updated.
                            if (ItemName == "Unit Information")
                            {
                                TmpItem = Cntrl.UnitInfo;
                                Config.Items[i].Quality = TmpItem.Quality;
                                Config.Items[i].Value = TmpItem.ItemValue;
                                Config.Items[i].Timestamp = TmpItem.TimeStamp;
                                // The flag is checked again so nothing is pushed to the server
                                // after shutdown has begun.
                                if (StopThread == false)
                                    GenericServer.SetItemValue(i, Config.Items[i].Value, (short)Config.Items[i].Quality, Config.Items[i].Timestamp);
                            }
                            else if (ItemName == "Num Of Loops")
                            {
                                TmpItem = Cntrl.NUMOFLOOPS;
                                Config.Items[i].Quality = TmpItem.Quality;
                                Config.Items[i].Value = TmpItem.ItemValue;
                                Config.Items[i].Timestamp = TmpItem.TimeStamp;
                                if (StopThread == false)
                                    GenericServer.SetItemValue(i, Config.Items[i].Value, (short)Config.Items[i].Quality, Config.Items[i].Timestamp);
                            }
                            else if (ItemName == "Lock")
                            {
                                TmpItem = Cntrl.OITLocked;
                                Config.Items[i].Quality = TmpItem.Quality;
                                Config.Items[i].Value = TmpItem.ItemValue;
                                Config.Items[i].Timestamp = TmpItem.TimeStamp;
                                if (StopThread == false)
                                    GenericServer.SetItemValue(i, Config.Items[i].Value, (short)Config.Items[i].Quality, Config.Items[i].Timestamp);
                            }
                            else if (Cntrl.Loops.ContainsKey(LoopName))
                                if (Cntrl.Loops[LoopName].OPCItems.ContainsKey(ItemName))
                                {
                                    TmpItem = Cntrl.Loops[LoopName].OPCItems[ItemName];
                                    Config.Items[i].Quality = TmpItem.Quality;
                                    Config.Items[i].Value = TmpItem.ItemValue;
                                    Config.Items[i].Timestamp = TmpItem.TimeStamp;
                                    if (StopThread == false)
                                        GenericServer.SetItemValue(i, Config.Items[i].Value, (short)Config.Items[i].Quality, Config.Items[i].Timestamp);
                                }
                        }
                    }
                }
                catch (Exception ex)
                {
                    if (TCPModbusSrv.Logger != null)
                        TCPModbusSrv.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Error in RefreshThread - " + ex.ToString() + "\r\n");

                }
                Thread.Sleep(1000);
              
                if (StopThread == true)
                {
                    return;
                }
                else
                {
                    RefreshCount += 1;
                    // The counter wraps after ten million passes so it stays bounded.
                    if (RefreshCount > 10000000)
                        RefreshCount = 0;
                }
            }
            return;
        }

        #region " IDisposable Support "
        // IDisposable
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                try
                {                    
                    StopThread = true;

                    // Waits two seconds, longer than one refresh period, so the thread can see the
                    // stop flag before the sockets are disposed.
                    Thread.Sleep(2000);
                    if (moMBSockets != null)
                    {
                        
                        foreach (Int32 Skt in moMBSockets.Keys)
                        {
                            try
                            {
                                if (moMBSockets[Skt] != null)
                                    moMBSockets[Skt].Dispose();
                            }
                            catch (Exception ex)
                            {

                            }
                        }
                        moMBSockets = null;
                    }
                }
                catch (Exception ex)
                {

                }
            }
            // This is set even if cleanup threw, so cleanup never runs twice.
            this.disposedValue = true;
        }
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        #endregion
    }

    public class ConfigData
    {

        public ItemData[] Items;
        public ConfigData(int numItems)
        {
            // The array starts full of nulls; CreateServerItems fills every slot.
            Items = new ItemData[numItems]; //adjust to 0-based array
        }
        public ConfigData(ItemDef[] itms)
        {
            //initialize the config structure based on the specified item definitions
            Items = new ItemData[itms.Length];
            for (int i = 0; i <= itms.Length - 1; i++)
                Items[i] = NewItem(itms[i].ID, i, OPCAccess.READWRITEABLE, itms[i].Value, OPCQuality.GOOD);
        }
        //helper method to add new items
        public ItemData NewItem(string Name, int appHandle, OPCAccess aMode, object val, OPCQuality qual)
        {
            ItemData det = new ItemData();

            det.itemDefs = new ConfigDefs();

            det.name = Name;
            det.handle = appHandle;
            det.itemDefs.accRight = aMode;
            det.Value = val;
            det.Quality = qual;
            det.Timestamp = DateTime.Now;
            return det;
        }

        public int findIndexOf(string name)
        {
            int i;
            for (i = 0; i <= Items.Length - 1; i++)
                if (Items[i].name.Equals(name))
                    return i;
            return -1;
        }


    }

    public class ItemDef
    {
        public string ID;
        public object Value;

        public ItemDef(string name, object val)
        {
            ID = name;
            Value = val;
        }
    }

    public class ItemData  : ItemElement
    {
        public int err;
        public OPCQuality Quality;
        public DateTime Timestamp;
        public bool isCreatedInServer;
    }

    public class ItemElement
    {
        public string name;
        public int handle;
        public ConfigDefs itemDefs;
        public object Value;

    }

    public class ConfigDefs
    {
        public bool activeDef;
        public OPCAccess accRight;
        public bool accRightSpecified;
        public XmlQualifiedName dataType;
        public bool dataTypeSpecified;
        public PropertyDef[] properties;
        public OPCQuality quality;
        public bool qualitySpecified;
        public int scanRate;
        public bool scanRateSpecified;
        public string deviceID;
        public bool deviceIDSpecified;
        public string deviceAddr;
        public bool deviceAddrSpecified;
        public string deviceSubAddr;
        public bool deviceSubAddrSpecified;
        public string user1;
        public bool user1Specified;
        public string user2;
        public bool user2Specified;
    }
}
