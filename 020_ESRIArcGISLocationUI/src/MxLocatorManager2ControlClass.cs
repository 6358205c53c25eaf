/*
 * Binds a creatable COM class, named by the CLSID on the class, to a managed type that implements
 * ITool. Calling new creates the COM object. The cursor getter, the input handlers, Deactivate and
 * Refresh have no managed body, and the runtime routes each call through ITool to that object. Any
 * state shared between calls is kept by the COM object, not by this type.
 */
namespace ESRI.ArcGIS.LocationUI
{
    using ESRI.ArcGIS.SystemUI;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// With ClassInterfaceType.None there is no generated class interface, so ITool is the contract
    /// callers use.
    /// </summary>
    [ComImport, Guid("E1421FFD-256A-4B81-84F0-3908F6755457"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class MxLocatorManager2ControlClass : MxLocatorManager2Control, ITool
    {
        /// <summary>
        /// The cursor comes back as an int OLE_HANDLE rather than a managed Cursor object.
        /// </summary>
        public virtual extern int Cursor { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("esriSystem.OLE_HANDLE")] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool OnContextMenu([In] int x, [In] int y);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool Deactivate();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnDblClick();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnMouseDown([In] int button, [In] int shift, [In] int x, [In] int y);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnKeyDown([In] int keyCode, [In] int shift);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnMouseMove([In] int button, [In] int shift, [In] int x, [In] int y);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnKeyUp([In] int keyCode, [In] int shift);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnMouseUp([In] int button, [In] int shift, [In] int x, [In] int y);
        /// <summary>
        /// hdc arrives as an int OLE_HANDLE naming a device context.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Refresh([In, ComAliasName("esriSystem.OLE_HANDLE")] int hdc);
    }
}
