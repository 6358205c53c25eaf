/*
 * Exposes a native COM object, created through the GUID below, as a .NET class. Every member is an
 * extern InternalCall, so each call is forwarded to the native implementation and no managed code
 * or state sits in between. Beyond the SingleLineSearchControl interface it inherits, the class
 * adds the ITool members: a host feeds it mouse, key, double-click, context-menu and repaint
 * events and reads its cursor handle.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.SystemUI;

namespace ESRI.ArcGIS.LocationUI
{
    /// <summary>
    /// Represents the SingleLineSearchControlClass class
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("038D578C-92EE-4562-B59A-4E2B604796EF")]
    [ComImport()]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class SingleLineSearchControlClass : SingleLineSearchControl, ITool
    {
        /// <summary>
        /// The cursor comes back as an OLE_HANDLE, a native handle carried as a plain int, not as a
        /// .NET Cursor object.
        /// </summary>
        public virtual extern int Cursor
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("esriSystem.OLE_HANDLE")]
            get;
        }
        /// <summary>
        /// Button, shift and the x/y coordinates are plain ints passed through unchanged to the
        /// native object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnMouseDown([In] int button, [In] int shift, [In] int x, [In] int y);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnMouseMove([In] int button, [In] int shift, [In] int x, [In] int y);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnMouseUp([In] int button, [In] int shift, [In] int x, [In] int y);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnDblClick();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnKeyDown([In] int keyCode, [In] int shift);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnKeyUp([In] int keyCode, [In] int shift);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool OnContextMenu([In] int x, [In] int y);
        /// <summary>
        /// hdc is a native device-context handle carried as an int; the caller owns it and it must
        /// stay valid for the whole call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Refresh([In] [ComAliasName("esriSystem.OLE_HANDLE")] int hdc);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool Deactivate();
    }
}
