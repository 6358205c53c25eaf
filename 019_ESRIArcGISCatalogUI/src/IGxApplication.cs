/*
 * Declares the managed view of a COM interface for the catalog application host, through which
 * .NET code reaches its catalog, current view, tree view, selection and area of interest. Each
 * member is bound to the unmanaged object by declaration order in an IUnknown-based vtable, so
 * reordering or inserting members would send calls to the wrong slot. Interface pointers and
 * strings are marshalled as the attributes state. The IGxView, IGxTreeView and IGxSelection
 * objects it returns are the same types that other interfaces in this namespace take, such as
 * IGxTreeView.ExpandSelection taking an IGxSelection.
 */
using ESRI.ArcGIS.Catalog;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geometry;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [Guid("D1BF6A01-7A1C-11D0-B77D-00805F7CED21")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IGxApplication
    {
        [DispId(1610678272)]
        IGxCatalog Catalog
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(1610678273)]
        IGxView View
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Read-write UID naming the view class; IGxViewContainer.FindView looks views up by the
        /// same UID type.
        /// </summary>
        [DispId(1610678274)]
        UID ViewClassID
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        [DispId(1610678276)]
        IGxTreeView TreeView
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(1610678277)]
        IGxSelection Selection
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(1610678278)]
        IGxObject SelectedObject
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Write-only: no getter is declared, so the location can be set but never read back
        /// through this interface.
        /// </summary>
        [DispId(1610678279)]
        string Location
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// The path is marshalled as a BSTR; because no member here uses PreserveSig, a failing
        /// HRESULT from this or any other call surfaces as an exception rather than a return code.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Refresh([In][MarshalAs(UnmanagedType.BStr)] string startingPath);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowContextMenu([In] int x, [In] int y);

        /// <summary>
        /// Takes no argument, unlike IGxTreeView.ExpandSelection, which is handed an explicit
        /// IGxSelection.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ExpandSelection();

        [DispId(1610678283)]
        bool CanDeleteSelection
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        void DeleteSelection();

        [DispId(1610678285)]
        bool CanRenameSelection
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        void RenameSelection();

        [DispId(1610678287)]
        IEnvelope AreaOfInterest
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
    }
}
