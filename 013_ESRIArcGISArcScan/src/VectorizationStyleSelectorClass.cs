/*
 * Wraps a creatable COM selector whose extern InternalCall members all forward to the COM object.
 * Styles go in as IUnknown objects and are read back by int index, and a dialog is shown under a
 * parent window handle.
 */
using ESRI.ArcGIS.Framework;
using ESRI.ArcGIS.SystemUI;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcScan
{
    /// <summary>
    /// Summary description for VectorizationStyleSelector.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("D637FBE0-FEE6-45AF-8FD3-DAAC9FEFF788")]
    public class VectorizationStyleSelectorClass : VectorizationStyleSelector, IStyleSelector, IComPropertySheetEvents
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool AddStyle([In, MarshalAs(UnmanagedType.IUnknown)] object Style);

        /// <summary>
        /// Index is an int. The style comes back as a raw IUnknown, so callers cast it to the style
        /// interface they need.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        public virtual extern object GetStyle([In] int Index);

        /// <summary>
        /// parentHWnd is a window handle carried as an int, and the bool result comes straight from
        /// the COM call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool DoModal([In, ComAliasName("esriSystem.OLE_HANDLE")] int parentHWnd);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OnApply();
    }
}
