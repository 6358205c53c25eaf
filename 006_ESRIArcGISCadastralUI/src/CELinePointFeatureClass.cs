/*
 * Declares a managed proxy for a COM line-point object, with each extern member forwarded by the
 * runtime to the COM class registered under the attribute's GUID. The object links an integer line
 * point to integer From and To point references, and it returns the line point's position through
 * LinePointCoords. It also exposes the same name-keyed IGSAttributes members as the other feature
 * proxies.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// The order of attributes has no effect; ComImport and the GUID together identify the COM
	/// class to create.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None), ComImport, Guid("D92DC7A2-03C9-4490-860A-387CBCC60D11")]
    public class CELinePointFeatureClass : ESRI.ArcGIS.CadastralUI.CELinePointFeature, ICadastralFeature, ESRI.ArcGIS.GeoSurvey.IGSLinePoint, ESRI.ArcGIS.GeoSurvey.IGSAttributes 
	{
		#region IGSLinePoint methods
		/// <summary>
		/// Point getters return integer identifiers; only the line point has a coordinate method
		/// here.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_FromPoint();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_ToPoint();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_LinePoint();
 
		/// <summary>
		/// The COM method writes the coordinates into the caller's X and Y variables, which are
		/// passed by reference.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void LinePointCoords(ref double X, ref double Y);
 
		/// <summary>
		/// DatabaseId has no setter in this class.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_DatabaseId();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_FromPoint([In] int point);
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_ToPoint([In] int point); 
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_LinePoint([In] int pLinePoint);
 
		#endregion 

		#region IGSAttributes methods		
		/// <summary>
		/// The value comes back marshalled from a VARIANT, so the caller must check or cast its
		/// type.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		public extern virtual object GetProperty([In, MarshalAs(UnmanagedType.BStr)] string Name); 

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void SetProperty([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.Struct)]  object var);
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void AddProperty([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.Struct)]  object var);
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.esriSystem.IEnumBSTR get_AttributeNames();
		#endregion
	}
}
