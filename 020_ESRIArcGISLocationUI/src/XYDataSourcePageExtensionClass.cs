/*
 * Exposes a native COM object as a .NET class that serves as a source page for a feature layer and
 * can be saved to and loaded from a stream. Each member is an extern InternalCall forwarded to the
 * native object, so all behaviour and state live there. The description accessors and ShowDialog
 * each take the layer to act on. NameChanged comes from IDataConnectionCallback, and the
 * IPersistStream members handle persistence.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.ArcMapUI;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.CartoUI;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.LocationUI
{
    /// <summary>
    /// Represents the XYDataSourcePageExtensionClass class
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("A3A2E3A5-1D3D-4CAF-867D-F965513F28EC")]
    [ComImport()]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class XYDataSourcePageExtensionClass : XYDataSourcePageExtension, IFeatureLayerSourcePageExtension, IDataConnectionCallback, IPersistStream
    {
        /// <summary>
        /// The description is a get_/set_ method pair rather than a property because each call
        /// needs the layer argument; text crosses as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_Description([In] [MarshalAs(UnmanagedType.Interface)] IFeatureLayer pLayer, [In] [MarshalAs(UnmanagedType.BStr)] string text);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_Description([In] [MarshalAs(UnmanagedType.Interface)] IFeatureLayer pLayer);
        /// <summary>
        /// parentHWnd is the owning window's handle, passed as an OLE_HANDLE int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowDialog([In] [MarshalAs(UnmanagedType.Interface)] IFeatureLayer pLayer, [In] [ComAliasName("esriSystem.OLE_HANDLE")] int parentHWnd);
        public virtual extern bool DataSourceReadOnly
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void NameChanged();
        /// <summary>
        /// Writes the object's class identifier, which persistence code stores with the saved data.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetClassID(out Guid pClassID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void IsDirty();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Load([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IStream pstm);
        /// <summary>
        /// fClearDirty is a COM BOOL carried as an int: nonzero asks the object to reset its dirty
        /// state once the save succeeds.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Save([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IStream pstm, [In] int fClearDirty);
        /// <summary>
        /// Reports through the out _ULARGE_INTEGER the most bytes Save may write, so a caller can
        /// size the stream beforehand.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetSizeMax(out _ULARGE_INTEGER pcbSize);
    }
}
