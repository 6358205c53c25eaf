/*
 * Binds a creatable COM class, identified by its CLSID, to a managed type that implements
 * ICommand. Calling new creates the COM object. Every getter and method here has no managed body
 * and is forwarded to that object. Strings are marshaled from COM BSTRs, the bitmap is returned as
 * an int handle, and OnCreate receives the hook as an IDispatch pointer. Enabled, Checked and the
 * other values are computed by the COM object each time they are read.
 */
namespace ESRI.ArcGIS.LocationUI
{
    using ESRI.ArcGIS.SystemUI;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid is the CLSID used to create the COM object behind this type.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("D8C6FF4E-840A-4BE1-BCB7-C1B80328F67C"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class MxPickAddressCommandClass : MxPickAddressCommand, ICommand
    {
        public virtual extern string Caption { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// An OLE_HANDLE bitmap handle carried in an int.
        /// </summary>
        public virtual extern int Bitmap { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("esriSystem.OLE_HANDLE")] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnCreate([In, MarshalAs(UnmanagedType.IDispatch)] object Hook);
        public virtual extern string Tooltip { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        public virtual extern string Message { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnClick();
        public virtual extern int HelpContextID { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Each BStr getter returns a new managed string converted from the COM BSTR.
        /// </summary>
        public virtual extern string Name { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        public virtual extern bool Checked { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        public virtual extern string Category { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        public virtual extern string HelpFile { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        public virtual extern bool Enabled { [MethodImpl(MethodImplOptions.InternalCall)] get; }
    }
}
