/*
 * Wraps a COM object through its runtime-callable wrapper, forwarding each extern method to the
 * coclass named by the Guid, so named properties can be added, cleared and queried.
 */
namespace ESRI.ArcGIS.CartoUI
{
	using ESRI.ArcGIS.esriSystem;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("049EADD2-DD95-11D3-9FD4-00C04F6BC78E"), ClassInterface(ClassInterfaceType.None), ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class AVObjectClass : ESRI.ArcGIS.CartoUI.AVObject, ESRI.ArcGIS.CartoUI.IAVObject
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AddProperty([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IProperty prop);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ClearProperties();
        /// <summary>
        /// The property name crosses to COM as a BSTR, and the BSTR result comes back as a managed
        /// string.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern string QueryPropertyValue([In, MarshalAs(UnmanagedType.BStr)] string propertyName);
    }
}
