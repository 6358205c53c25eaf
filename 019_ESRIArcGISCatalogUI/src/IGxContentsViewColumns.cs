/*
 * Declares a COM interface for editing the column set of a contents view: inserting at an index,
 * removing one or all columns, updating them, and looking a column up by property name.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("26212055-EF93-11D3-A685-0008C7D3AE8D")]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface IGxContentsViewColumns
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void InsertColumn([In] int index, [In][MarshalAs(UnmanagedType.Interface)] IGxContentsViewColumn pColumn);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveColumn([In][MarshalAs(UnmanagedType.Interface)] IGxContentsViewColumn pColumn);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveAllColumns();

        [MethodImpl(MethodImplOptions.InternalCall)]
        void UpdateColumns();

        /// <summary>
        /// Marked SpecialName as the getter of a parameterised COM property, which C# cannot
        /// declare by name, so callers invoke get_ColumnByProperty as an ordinary method with a
        /// BSTR property name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [SpecialName]
        IGxContentsViewColumn get_ColumnByProperty([In][MarshalAs(UnmanagedType.BStr)] string property);
    }
}
