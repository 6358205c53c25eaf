/*
 * Wraps a creatable COM gallery class. Every member is extern with InternalCall, so each property
 * read or call is forwarded to the COM object and nothing is computed in C#. Most members appear
 * twice. The public virtual ones are used through the class and IStyleGalleryClass, and the
 * explicit IStyleGalleryClass2 ones are used only when the caller holds that interface. Strings
 * cross as BSTRs, objects as IUnknown or interface pointers, and window and device-context handles
 * as 32-bit ints tagged OLE_HANDLE.
 */
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.SystemUI;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcScan
{
    /// <summary>
    /// Summary description for VectorizationStyleGallery.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("BCB7CA11-FC2A-408C-96B4-D4E002C0DB3D")]
    public class VectorizationStyleGalleryClassClass : VectorizationStyleGalleryClass, IStyleGalleryClass, IStyleGalleryClass2
    {
        #region IStyleGalleryClass members

        /// <summary>
        /// Only a getter is declared, so the property is read-only, and the value comes from the
        /// COM object on each read.
        /// </summary>
        public virtual extern string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        public virtual extern string Description
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// A Guid is returned by value, so it needs no MarshalAs attribute.
        /// </summary>
        public virtual extern Guid ItemClass
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// The type strings come back as an IEnumBSTR enumerator rather than an array, so callers
        /// walk them through that interface.
        /// </summary>
        public virtual extern IEnumBSTR NewObjectTypes
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// The COM parameterized property appears as this get_ method because C# properties cannot
        /// take arguments. The type name goes in as a BSTR, and the created object comes back as a
        /// raw IUnknown that must be cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        public virtual extern object get_NewObject([In, MarshalAs(UnmanagedType.BStr)] string newType);

        public virtual extern double PreviewRatio
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// hDC is a device-context handle carried as an int. The rectangle is a tagRECT passed by
        /// reference and marked In.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Preview([In, MarshalAs(UnmanagedType.IUnknown)] object galleryItem, [In, ComAliasName("esriSystem.OLE_HANDLE")] int hDC, [In] ref tagRECT rectangle);

        /// <summary>
        /// The listener parameter takes an IComPropertySheetEvents pointer, which
        /// VectorizationStyleSelectorClass implements. hWnd is a window handle carried as an int,
        /// and ok is set by the COM call through the out parameter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void EditProperties([In, MarshalAs(UnmanagedType.IUnknown)] ref object galleryItem, [In, MarshalAs(UnmanagedType.Interface)] IComPropertySheetEvents listener, [In, ComAliasName("esriSystem.OLE_HANDLE")] int hWnd, out bool ok);

        #endregion

        #region IStyleGalleryClass2 members

        /// <summary>
        /// These explicit members have the same signatures as the public ones above but fill
        /// separate IStyleGalleryClass2 slots. A class reference cannot call them without a cast to
        /// that interface.
        /// </summary>
        extern string IStyleGalleryClass2.Name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        extern string IStyleGalleryClass2.Description
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        extern Guid IStyleGalleryClass2.ItemClass
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        extern IEnumBSTR IStyleGalleryClass2.NewObjectTypes
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// As with the public get_NewObject, the result is a raw IUnknown that must be cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        extern object IStyleGalleryClass2.get_NewObject([In, MarshalAs(UnmanagedType.BStr)] string newType);

        //Gallery preview size ratio
        extern double IStyleGalleryClass2.PreviewRatio
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        //
        //  Method to Preview an item in the gallery
        //
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IStyleGalleryClass2.Preview([In, MarshalAs(UnmanagedType.IUnknown)] object galleryItem, [In, ComAliasName("esriSystem.OLE_HANDLE")] int hDC, [In] ref tagRECT rectangle);

        /// <summary>
        /// The signature matches the public EditProperties, including the int handle and the out
        /// flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IStyleGalleryClass2.EditProperties([In, MarshalAs(UnmanagedType.IUnknown)] ref object galleryItem, [In, MarshalAs(UnmanagedType.Interface)] IComPropertySheetEvents listener, [In, ComAliasName("esriSystem.OLE_HANDLE")] int hWnd, out bool ok);

        #endregion

        /// <summary>
        /// DisplayName lies outside both interface regions and is declared public virtual, so a
        /// class reference can read it directly.
        /// </summary>
        public virtual extern string DisplayName
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
    }
}
