// Stand-in for the native OPC DA server that hosts the plug-in (its item cache CopcClientCache,
// its string class COpcString, the VARIANT struct, and the Module1 globals that CrtImplementationDetails' glue calls).
// The server's part is done in-process by the OPC client stand-in (stubs/Opc/OpcDaNet).
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

/// <summary>The server's item cache: handle → item, plus the server state.</summary>
public class CopcClientCache
{
    public readonly Dictionary<int, ServerItem> Items = new Dictionary<int, ServerItem>();
    public int State = 1; // OPC_STATUS_RUNNING
    public string ShutdownReason;
}

public unsafe struct COpcString
{
    public char* Buffer;
}

[StructLayout(LayoutKind.Sequential)]
public struct tagVARIANT
{
    public ushort vt;
    public ushort wReserved1, wReserved2, wReserved3;
    public IntPtr data1;
    public IntPtr data2;
}

public static unsafe class Module1
{
    static CopcClientCache Cache = new CopcClientCache();

    /// <summary>The ProgID the running server was started under.</summary>
    public static string ProgID;

    public static CopcClientCache GetCache()
    {
        return Cache;
    }

    /// <summary>Empties the cache for a new server start.</summary>
    public static void ResetCache(string progId)
    {
        Cache = new CopcClientCache();
        ProgID = progId;
    }

    public static int RemoveClientItem(CopcClientCache cache, int AppItemHandle)
    {
        lock (cache)
        {
            return cache.Items.Remove(AppItemHandle) ? 0 : unchecked((int)0xC0040008); // OPC_E_INVALIDHANDLE
        }
    }

    public static void ServerSetState(CopcClientCache cache, int newState)
    {
        cache.State = newState;
    }

    public static void ShutdownServer(char* reason, bool notifyClients)
    {
        // The caller filled the buffer with Marshal.StringToHGlobalAuto; read it back the same way.
        // Clients see the reason and are refused from then on.
        Cache.ShutdownReason = Marshal.PtrToStringAuto((IntPtr)reason);
    }

    public static bool hlp_CString_IsEmpty(COpcString* s)
    {
        return s == null || s->Buffer == null || *s->Buffer == '\0';
    }

    public static char* hlp_CString_GetBuffer(COpcString* s)
    {
        return s->Buffer;
    }
}
