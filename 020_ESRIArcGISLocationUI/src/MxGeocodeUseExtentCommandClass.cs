/*
 * Binds a creatable COM class, identified by its CLSID, to a managed type that implements
 * ICommand. Calling new creates the COM object, and every property getter and method here is
 * forwarded to it without managed code. Strings come back as COM BSTRs converted to managed
 * strings, and handles come back as ints. The host can therefore read the caption, bitmap, enabled
 * and checked state, and invoke OnCreate and OnClick, while the logic runs on the COM side.
 */
namespace ESRI.ArcGIS.LocationUI
{
    using ESRI.ArcGIS.SystemUI;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid is the CLSID the runtime uses to create the COM object; changing it binds this type
    /// to a different COM class.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("AF69B282-7608-44ED-9C15-5A6134AC5B7D"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class MxGeocodeUseExtentCommandClass : MxGeocodeUseExtentCommand, ICommand
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnCreate([In, MarshalAs(UnmanagedType.IDispatch)] object Hook);
        /// <summary>
        /// BStr marshaling copies the BSTR returned by the COM getter into a managed string.
        /// </summary>
        public virtual extern string HelpFile { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        public virtual extern string Caption { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Returns an OLE_HANDLE as an int: a bitmap handle value, not the image data.
        /// </summary>
        public virtual extern int Bitmap { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("esriSystem.OLE_HANDLE")] get; }
        public virtual extern string Message { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        public virtual extern bool Enabled { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnClick();
        public virtual extern int HelpContextID { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        public virtual extern string Name { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        public virtual extern bool Checked { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        public virtual extern string Category { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        public virtual extern string Tooltip { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
    }
}
