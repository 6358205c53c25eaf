/*
 * Binds a creatable COM class to a managed type that implements IToolBarDef. Calling new creates
 * the COM object, and the caption, name, item count and per-item lookups are all forwarded to it.
 */
namespace ESRI.ArcGIS.LocationUI
{
    using ESRI.ArcGIS.SystemUI;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("090E404C-77EB-44D3-8C49-E27D7A9D996E")]
    public class MxGeocodingToolbarClass : MxGeocodingToolbar, IToolBarDef
    {
        public virtual extern string Caption { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetItemInfo([In] int pos, [In, MarshalAs(UnmanagedType.Interface)] IItemDef itemDef);
        public virtual extern int ItemCount { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        public virtual extern string Name { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
    }
}
