/*
 * Declares a COM-imported class so managed code can create the COM object registered under this
 * GUID and use it as a layer factory. Each member is extern, so the runtime's COM interop forwards
 * every call to that object. Strings come back as BSTRs and input objects go in as IUnknown.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.TrackingAnalystUI
{
	/// <summary>
	/// With no class interface generated, callers reach these members only through the implemented
	/// interfaces.
	/// </summary>
	[ComImport]
    [ClassInterface(ClassInterfaceType.None), Guid("EA4B1E31-CE51-4B96-85BE-407C8D6570EC")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class TemporalLayerFactoryClass : ESRI.ArcGIS.Carto.ILayerFactory, TemporalLayerFactory
	{
        #region "Properties"

        public virtual extern string PublicName
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        public virtual extern string LayerCategory
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// This property getter takes an argument, so it is declared as a method instead of a C#
        /// property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool get_CanCreate([In] [MarshalAs(UnmanagedType.IUnknown)] object inputObject);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ESRI.ArcGIS.Carto.IEnumLayer LoadLayers();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ESRI.ArcGIS.Carto.IEnumLayer Create([In] [MarshalAs(UnmanagedType.IUnknown)] object inputObject);
		#endregion
	}
}
