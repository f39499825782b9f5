using System;

public partial class AppWrapper
{
    // function pointer delegates

    // AppPlugin dlgCreateOneItem
    public static NSPlugin.AddItem dlgCreateOneItem;

    public static bool ServerItemsAreCreated = false;

    public static bool DelegatesAreCreated = false;

    // the plugin driver
    public static NSPlugin.AppPlugin m_drv = null;

    /// <summary>
    /// Creates the plugin driver only once; later calls keep the existing instance.
    /// </summary>
    public static void mciInit()
    {
        if (m_drv != null) return;
        m_drv = new NSPlugin.AppPlugin();
    }



    public static void createDlg2(AppCallback ci)
    {
        // create a delegate (call back)
        NSPlugin.GetServerInstanceInfo dlg = ci.mGetServerInstanceInfo;
        m_drv.DefineCallbacks2(dlg);
    }

    // log a simple string message.
    public static unsafe int mciLogEvent(int type, char* txt)
    {
        return hlpLogEvent(type, txt);
    }   // mciLogEvent

    // indicate we are going to shut down now to quit any long-running API calls.
    public static void mciShutdownSignal()
    {
        m_drv.ShutdownSignal();
    }   // mciShutdownSignal


    // refresh specified items
    public static unsafe int mciRefreshItems(int numItems, int* appHandles)
    {
        int hr;
        int[] hs = new int[numItems];
        // copy the handles into a managed array
        for (int i = 0; i < numItems; hs[i] = appHandles[i++]) ;
        hr = m_drv.RefreshItems(hs);
        return hr;
    }   // mciRefreshItems

    // get an item property value.
    public static unsafe int mciGetPropertyValue(uint ItemHandle,uint PropID,tagVARIANT* Value)
    {
        int hr;
        object v = null;
        hr = m_drv.GetPropertyValue((int)ItemHandle, (int)PropID, ref v);
        // A failed call or a null value leaves the caller's VARIANT untouched and returns the
        // driver's result.
        if (hr >= 0)
        {
            if (v != null)
            {
                // convert the value into the caller's VARIANT
                IntPtr VarPtr = new IntPtr(Value);
                System.Runtime.InteropServices.Marshal.GetNativeVariantForObject(v, VarPtr);
                // The marshaled value keeps its bits but is retyped as a file time for property 4,
                // and success is forced to 0.
                if (PropID == 4)
                {
                    // timestamps are returned as FILETIME
                    Value->vt = 64 /*VT_FILETIME*/ ;
                    return 0;
                }
                // Property 1 also reports 0 on success; other properties pass the driver's
                // non-negative result through.
                if (PropID != 1)
                {
                    return hr;
                }
                return 0;
            }
        }
        return hr;
    }   // mciGetPropertyValue

    // look up full itemID
    public static unsafe char* mciLookupItemID(int clientAppHnd, char* FullItemId, int propertyID)
    {
        char* idx;

        IntPtr pIdx;

        // convert the name of the item
        string sitem = new string(FullItemId);
        // perform the lookup
        string sidx = m_drv.LookupItemID(clientAppHnd, sitem, propertyID);
        // supply it with a string pointer
        pIdx = System.Runtime.InteropServices.Marshal.StringToHGlobalAuto(sidx);
        idx = (char*)pIdx;
        return idx;
    }   // mciLookupItemID

    // perform the browse for one element and return its fully qualified name
    public static unsafe int mciBrowseGetFullItemID(char* szItemDataID, COpcString* currentBranch, char** szItemID)
    {   // string manipulations
        IntPtr pszItemId;
        string sItemId = null;
        int hr;

        // An empty branch is passed to the driver as an empty string, so it never reads the buffer
        // of an empty native string.
        if (Module1.hlp_CString_IsEmpty(currentBranch))
        {
            hr = m_drv.BrowseGetFullItemID(new string(szItemDataID), "", ref sItemId);
        }
        else
        {   // supply a string to the driver
            hr = m_drv.BrowseGetFullItemID(new string(szItemDataID), new string(Module1.hlp_CString_GetBuffer(currentBranch)), ref sItemId);
        }
        // The result is copied out even when hr is a failure code, so the caller receives a
        // pointer in every case.
        pszItemId = System.Runtime.InteropServices.Marshal.StringToHGlobalAuto(sItemId);
        *szItemID = (char*)pszItemId;
        return hr;
    }   // mciBrowseGetFullItemID

    public static bool hasWriteItems2 = true;

    public static bool hasValidateItems2 = true;

}
