// Stand-in for the OPC DA client library OPCDA.NET (namespaces OPCDA.NET, OPCDA, OPC and
// OPC.Common): the members SelLoops calls (server list, connect, status, browse tree) and the
// synchronous read and write by item ID that the batch data logger (BCDataLogger) needs. Served by the
// in-process server host (ServerHost.cs).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace OPC
{
    public static class HRESULTS
    {
        public const int S_OK = 0;
        public const int E_FAIL = unchecked((int)0x80004005);
        public const int REGDB_E_CLASSNOTREG = unchecked((int)0x80040154);
        public const int RPC_S_SERVER_UNAVAILABLE = unchecked((int)0x800706BA);
        public const int OPC_E_BADRIGHTS = unchecked((int)0xC0040006);
        public const int OPC_E_UNKNOWNITEMID = unchecked((int)0xC0040007);

        public static bool Failed(int hr) { return hr < 0; }
        public static bool Succeeded(int hr) { return hr >= 0; }
    }

    public class OpcServerBrowser
    {
        string mMachine;

        public OpcServerBrowser() : this("") { }

        public OpcServerBrowser(string machine)
        {
            mMachine = machine;
        }

        /// <summary>The OPC DA servers registered on the machine.</summary>
        public void GetServerList(out string[] serverList)
        {
            if (!OPCDA.NET.ServerHost.IsLocal(mMachine))
                throw new UnauthorizedAccessException("Cannot open machine " + mMachine);
            serverList = new[] { OPCDA.NET.ServerHost.ProgID };
        }
    }
}

namespace OPC.Common
{
    public static class ComApi
    {
        /// <summary>The computers of the network: this one.</summary>
        public static string[] EnumComputers()
        {
            return new[] { Environment.MachineName };
        }
    }
}

namespace OPCDA
{
    public enum SERVERSTATE { RUNNING = 1, FAILED = 2, NOCONFIG = 3, SUSPENDED = 4, TEST = 5, COMM_FAULT = 6 }

    public enum OPCDATASOURCE { OPCCache = 1, OPCDevice = 2 }

    public class SERVERSTATUS
    {
        public DateTime ftStartTime;
        public DateTime ftCurrentTime;
        public SERVERSTATE eServerState;
        public int dwGroupCount;
        public string szVendorInfo;
    }
}

namespace OPCDA.NET
{
    public class OpcServer
    {
        bool mConnected;

        public bool isConnectedDA { get { return mConnected; } }

        public int Connect(string progId)
        {
            Disconnect();
            int hr = ServerHost.Attach(progId);
            mConnected = OPC.HRESULTS.Succeeded(hr);
            return hr;
        }

        public int Connect(string machine, string progId)
        {
            if (!ServerHost.IsLocal(machine))
                return OPC.HRESULTS.RPC_S_SERVER_UNAVAILABLE;
            return Connect(progId);
        }

        public void Disconnect()
        {
            if (!mConnected)
                return;
            mConnected = false;
            ServerHost.Detach();
        }

        public int GetStatus(out OPCDA.SERVERSTATUS status)
        {
            status = null;
            CopcClientCache cache = Module1.GetCache();
            if (!mConnected || cache.ShutdownReason != null)
                return OPC.HRESULTS.E_FAIL;
            status = new OPCDA.SERVERSTATUS();
            status.ftStartTime = ServerHost.StartTime;
            status.ftCurrentTime = DateTime.Now;
            status.eServerState = (OPCDA.SERVERSTATE)cache.State;
            status.szVendorInfo = Module1.ProgID;
            return OPC.HRESULTS.S_OK;
        }
    }

    /// <summary>The value, quality (OPC quality bits) and time stamp (FILETIME) of one item as read.</summary>
    public class OPCItemState
    {
        public int Error;
        public object DataValue;
        public short Quality;
        public long TimeStamp;
    }

    /// <summary>Synchronous read and write of items by their item ID.</summary>
    public class SyncIOGroup
    {
        OpcServer mServer;

        public SyncIOGroup(OpcServer server)
        {
            mServer = server;
        }

        /// <summary>Both sources answer from the item table, which the plug-in refreshes from the controllers every second.</summary>
        public int Read(OPCDA.OPCDATASOURCE src, string itemID, out OPCItemState val)
        {
            val = new OPCItemState();
            if (!mServer.isConnectedDA)
                return val.Error = OPC.HRESULTS.E_FAIL;
            ServerItem item = ServerHost.Find(itemID);
            if (item == null)
                return val.Error = OPC.HRESULTS.OPC_E_UNKNOWNITEMID;
            lock (Module1.GetCache())
            {
                val.DataValue = item.Value;
                val.Quality = item.Quality;
                val.TimeStamp = item.Timestamp.ToFileTime();
            }
            return OPC.HRESULTS.S_OK;
        }

        public int Write(string itemID, object value)
        {
            if (!mServer.isConnectedDA)
                return OPC.HRESULTS.E_FAIL;
            ServerItem item = ServerHost.Find(itemID);
            if (item == null)
                return OPC.HRESULTS.OPC_E_UNKNOWNITEMID;
            if ((item.AccessRights & (int)OPCAccess.WRITEABLE) == 0)
                return OPC.HRESULTS.OPC_E_BADRIGHTS;
            int[] errors = null;
            int hr = AppWrapper.m_drv.WriteItems(new[] { new DeviceItemValue { Handle = item.Handle, Value = value } }, ref errors);
            return OPC.HRESULTS.Failed(hr) ? hr : errors[0];
        }
    }

    /// <summary>The server's address space as tree nodes: one level per part of the item ID (Controller.Loop.Item).</summary>
    public class BrowseTree
    {
        OpcServer mServer;
        TreeNode[] mRoot;
        readonly Dictionary<TreeNode, string> mIDs = new Dictionary<TreeNode, string>();
        ImageList mImages;

        public BrowseTree(OpcServer server)
        {
            mServer = server;
        }

        public TreeNode[] Root { get { return mRoot; } }

        /// <summary>The browser's icons (blank), as many as the callers index.</summary>
        public ImageList ImageList
        {
            get
            {
                if (mImages == null)
                {
                    mImages = new ImageList();
                    for (int i = 0; i < 32; i++)
                        mImages.Images.Add(new Bitmap(16, 16));
                }
                return mImages;
            }
        }

        public int CreateTree()
        {
            if (!mServer.isConnectedDA)
                return OPC.HRESULTS.E_FAIL;
            List<ServerItem> items = new List<ServerItem>();
            CopcClientCache cache = Module1.GetCache();
            lock (cache)
                items.AddRange(cache.Items.Values);
            items.Sort((a, b) => a.Handle.CompareTo(b.Handle));

            TreeNode top = new TreeNode();
            mIDs.Clear();
            foreach (ServerItem item in items)
            {
                TreeNode node = top;
                string id = "";
                foreach (string part in item.ItemID.Split('.'))
                {
                    id = id == "" ? part : id + "." + part;
                    TreeNode child = node.Nodes[part];
                    if (child == null)
                    {
                        child = node.Nodes.Add(part, part);
                        mIDs[child] = id;
                    }
                    node = child;
                }
            }
            mRoot = new TreeNode[top.Nodes.Count];
            top.Nodes.CopyTo(mRoot, 0);
            top.Nodes.Clear();
            return OPC.HRESULTS.S_OK;
        }

        public bool isItem(TreeNode node)
        {
            return node != null && node.Nodes.Count == 0 && mIDs.ContainsKey(node);
        }

        public string ItemName(TreeNode node)
        {
            string id;
            return node != null && mIDs.TryGetValue(node, out id) ? id : "";
        }
    }
}
