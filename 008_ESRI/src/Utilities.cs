/*
 * Helpers for native add-in hosting. PreloadManagedType finds and loads an add-in assembly and
 * checks a type in it. Other helpers aggregate a managed object under a native outer IUnknown,
 * read a cursor from a native stream and convert a native GUID. Startup and Cleanup share static
 * state: the add-in marshaller and the list of disposable CCWs. Startup creates both, and Cleanup
 * disposes them.
 */
using System;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.Desktop.AddIns;
using System.Windows.Forms;
using System.IO;
using esriDADFSystem;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;


#region Utility Methods
partial class Utilities
{
    //
    // getting good or bad managed type from native addin
    //
    static public Type PreloadManagedType(string assembly, string className, Type checkedType)
    {
        Type theType = null;
        try
        {
            // When the path is missing, the folder is scanned for a file whose version-info
            // OriginalFilename equals the requested file name, ignoring case. If none matches, the
            // path is unchanged and LoadFrom below throws.
            if (!File.Exists(assembly))
            {
                //look through the folder to find the same file with different name
                string folder = Path.GetDirectoryName(assembly);
                string[] fs = Directory.GetFiles(folder);
                string name = Path.GetFileName(assembly);
                foreach (var f in fs)
                {
                    if (string.Compare(FileVersionInfo.GetVersionInfo(f).OriginalFilename, name, true) == 0)
                    {
                        assembly = f;
                        break;
                    }
                }
            }

            // No catch block encloses this, so load failures, a missing type or a rejected type
            // reach the caller as exceptions.
            Assembly addinAssembly = Assembly.LoadFrom(assembly);

            // Get the type using the typeName field.
            theType = addinAssembly.GetType(className, true);
            // Reject the type if it is missing, of the wrong base type or lacks a default constructor.
            if ((theType == null) || (!theType.IsSubclassOf(checkedType)) || (theType.GetConstructor(Type.EmptyTypes) == null))
                throw new TypeLoadException();
        }
        finally
        {
        }
        return theType;
    }

    unsafe static public IntPtr CreateAggregatedRCW(IUnknown* pOuter, object rcw)
    {
        // Returns IntPtr.Zero if either argument is null. Otherwise it returns the inner IUnknown
        // pointer that results from aggregating rcw under the outer object.
        if (rcw != null && null != pOuter)
        {
            IntPtr ptrOuter = new IntPtr(pOuter);
            return Marshal.CreateAggregatedObject(ptrOuter, rcw);
        }
        return IntPtr.Zero;
    }

    unsafe static public bool ReadCursorFile(IStream* pStream, ref IntPtr hCursor)
    {
        // Cleared first so that every failure path, including swallowed exceptions, leaves the
        // caller with a zero handle and a false result.
        hCursor = IntPtr.Zero;
        try
        {
            System.IO.MemoryStream managedStream = GetManagedStream(pStream);
            if (managedStream != null)
            {
                System.Windows.Forms.Cursor cursor = new System.Windows.Forms.Cursor(managedStream);
                if (null != cursor)
                {
                    // CopyHandle gives the caller its own copy of the native cursor handle,
                    // separate from the managed Cursor object.
                    hCursor = cursor.CopyHandle();
                    return true;
                }
            }
        }
        catch (Exception)
        {
        }
        return false;
    }

    unsafe static public Guid FromGUID(_GUID* guid)
    {
        // Reads the 16 bytes in the in-memory GUID layout: a 4-byte field, 2-byte fields at
        // offsets 4 and 6, then the single bytes at offsets 8 through 15.
        Guid id = new Guid(*(Int32*)guid,
                              *(Int16*)((byte*)guid + 4),
                              *(Int16*)((byte*)guid + 6),
                              *((byte*)guid + 8),  
                              *((byte*)guid + 9),
                              *((byte*)guid + 10),
                              *((byte*)guid + 11),
                              *((byte*)guid + 12),
                              *((byte*)guid + 13),
                              *((byte*)guid + 14),
                              *((byte*)guid + 15));
        return id;
    }

    private static List<ICCWSupport> s_disposableCcw;

    unsafe static public void Startup(IFactoryHook* pHook)  
    {
        AddIn._sNativeAddinMarshaller = new AddInMarshaller();
        // Replaces any earlier marshaller and list, so a repeated Startup drops the previous state
        // without disposing it.
        s_disposableCcw = new List<ICCWSupport>();
    }

    /// <summary>
    /// Order matters: tracked CCWs are disposed, then the marshaller, then entry-point and metadata
    /// state.
    /// </summary>
    static public void Cleanup()
    {
        // The null check lets Cleanup run safely even if Startup was never called.
        if (null != s_disposableCcw)
        {
            foreach (ICCWSupport ccw in s_disposableCcw)
            {
                if (null != ccw)
                {
                    ccw.Dispose();
                }
            }
            // Clearing the list keeps a second Cleanup from disposing the same CCWs again.
            s_disposableCcw.Clear();
        }
        // The marshaller is disposed only if it implements IDisposable.
        IDisposable addInMarshaller = AddIn._sNativeAddinMarshaller as IDisposable;
        if (null != addInMarshaller)
        {
            addInMarshaller.Dispose();
        }
        AddInEntryPointManager.Cleanup();
        AddInMetadata.Cleanup();
    }
}
#endregion
