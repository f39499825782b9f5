using System;

public class AppCallback
{
    public unsafe int mDeleteItem(int AppItemHandle)
    {
        int ret = 0;
        CopcClientCache pClientCachepClientCache;
        // The cache is fetched on every call, so the removal always goes through the current cache
        // rather than one held between calls.
        pClientCachepClientCache = Module1.GetCache();
        ret = Module1.RemoveClientItem(pClientCachepClientCache, AppItemHandle);
        return ret;
    }

    public unsafe void mSetServerState(int newState)
    {
        CopcClientCache pClientCachepClientCache;
        pClientCachepClientCache = Module1.GetCache();
        Module1.ServerSetState(pClientCachepClientCache, newState);
    }

    public unsafe void mShutDownRequest(string reason)
    {
        char* pszSZReason;

        IntPtr pSZReason;
        // The string is copied to unmanaged memory in the platform's default character set and is
        // freed once the native call returns.
        pSZReason = System.Runtime.InteropServices.Marshal.StringToHGlobalAuto(reason);
        pszSZReason = (char*)pSZReason;
        try
        {
            Module1.ShutdownServer(pszSZReason, true);
        }
        finally
        {
            System.Runtime.InteropServices.Marshal.FreeHGlobal(pSZReason);
        }
    }

    // the instance the server runs as: its ProgID
    public string mGetServerInstanceInfo()
    {
        return Module1.ProgID;
    }
}
