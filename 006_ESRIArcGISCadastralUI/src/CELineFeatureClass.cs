/*
 * Declares a managed proxy for a COM cadastral line object whose extern members the runtime
 * forwards to the COM class registered under the attribute's GUID. A line refers to its endpoints
 * and optional center point by integer identifiers, while the matching Coords methods return their
 * positions through ref arguments. Bearing, distance, radius and the curve measures are doubles
 * held by the COM object, and the IGSAttributes members give name-keyed access to extra values.
 * Because all state lives on the COM side, a set_ call is visible to later get_ calls only through
 * that same object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// With ClassInterfaceType.None no class interface is generated; the GUID has to match a
	/// registered COM class, or construction throws a COMException.
	/// </summary>
	[ComImport, ClassInterface(ClassInterfaceType.None), Guid("01E25DD5-425A-40B6-A755-0D5A66ADAD8A")]
    public class CELineFeatureClass : ESRI.ArcGIS.CadastralUI.CELineFeature, ICadastralFeature, ESRI.ArcGIS.GeoSurvey.IGSLine, ESRI.ArcGIS.GeoSurvey.IGSAttributes 
	{    	
		#region IGSLine methods

		/// <summary>
		/// Point getters return integer identifiers, not coordinates; use the Coords methods below
		/// to read positions.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_FromPoint();

		/// <summary>
		/// Both doubles are passed by reference, so the caller supplies variables and the COM
		/// method writes X and Y into them; their values before the call are also passed in.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void FromPointCoords(ref double X, ref double Y);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_ToPoint();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void ToPointCoords(ref double X, ref double Y);

		/// <summary>
		/// CenterPoint is the third integer point reference, alongside From and To.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_CenterPoint();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void CenterPointCoords(ref double X, ref double Y);

		/// <summary>
		/// The getters map to COM property reads; a failing HRESULT from the COM object is raised
		/// as an exception.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual double get_Bearing();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual double get_Distance();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_LineType();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual double get_Radius();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual bool get_Show();
 
		/// <summary>
		/// DatabaseId, Show and ComputedMinusObserved have no set_ counterpart in this class and
		/// can only be read here.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_DatabaseId();

		/// <summary>
		/// Category is typed with the GeoDatabaseExtensions enumeration, and set_Category below
		/// takes the same type, so no int conversion is needed.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual ESRI.ArcGIS.GeoDatabaseExtensions.esriCadastralLineCategory get_Category();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_LineParameter();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_Accuracy();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual double get_InternalAngle();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_ReferenceObject();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual double get_ArcLength();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual double get_Delta();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual double get_RadialBearing();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual double get_TangentBearing();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual double get_ComputedMinusObserved();
 
		/// <summary>
		/// Setters take values with [In] only; nothing is written back to the managed argument.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_FromPoint([In] int point);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_ToPoint([In] int point);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_CenterPoint([In] int point);
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_Bearing([In] double pBearing);
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_Distance([In] double pDistance);
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_LineType([In] int pLineType);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_Radius([In] double pRadius);
 
		/// <summary>
		/// The enumeration value is passed to COM as its underlying integer.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_Category([In] ESRI.ArcGIS.GeoDatabaseExtensions.esriCadastralLineCategory cat); 
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_LineParameter([In] int param);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_Accuracy([In] int acc);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_InternalAngle([In] double val);

		/// <summary>
		/// ReferenceObject is an int like the point references, and get_ReferenceObject returns the
		/// same type.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_ReferenceObject([In] int point); 

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_ArcLength([In] double val);
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_Delta([In] double val);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_RadialBearing([In] double val);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_TangentBearing([In] double val);
		#endregion

		#region IGSAttributes methods		
		/// <summary>
		/// The name is marshalled as a BSTR and the result as a VARIANT, so the returned object
		/// must be cast by the caller.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		public extern virtual object GetProperty([In, MarshalAs(UnmanagedType.BStr)] string Name); 

		/// <summary>
		/// The value is converted to a VARIANT from its runtime type; null becomes VT_EMPTY.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void SetProperty([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.Struct)]  object var);
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void AddProperty([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.Struct)]  object var);
 
		/// <summary>
		/// The returned IEnumBSTR is wrapped for managed use and yields the stored attribute names.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.esriSystem.IEnumBSTR get_AttributeNames();

		#endregion 
 
	}
}
