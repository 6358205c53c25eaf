/*
 * Declares a managed proxy for a COM control-point object: constructing it asks COM to create the
 * class registered under the attribute's GUID, and every member is an extern stub that the runtime
 * forwards to that object. No managed fields exist, so any value set through a set_ call is stored
 * on the COM side and read back from there. Strings cross the boundary as BSTRs, loosely typed
 * values as VARIANTs, and the attribute-name list as an interface pointer wrapped for managed use.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// ComImport with ClassInterfaceType.None means no class interface is generated, so members are
	/// reached through the implemented interfaces. Creation throws a COMException if no class is
	/// registered under this GUID.
	/// </summary>
	[ComImport, ClassInterface(ClassInterfaceType.None), Guid("D02AE596-7150-4A9F-83CF-BE8B9F72C658")]
    public class CEControlPointFeatureClass : ESRI.ArcGIS.CadastralUI.CEControlPointFeature, ICadastralFeature, ESRI.ArcGIS.GeoSurvey.IGSControlPoint, ESRI.ArcGIS.GeoSurvey.IGSAttributes, ICEControlPoint
	{
		#region ICEControlPoint methods
		/// <summary>
		/// InternalCall marks a stub with no managed body: the runtime makes the COM call, and a
		/// failing HRESULT comes back to the caller as an exception rather than a return code.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_Id();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual double get_X();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual double get_Y();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual double get_Z();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual bool get_Active();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual bool get_Local();
 
		/// <summary>
		/// The returned BSTR is copied into a managed string and then freed, so a null BSTR arrives
		/// as null.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public extern virtual string get_Name();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_ParcelId();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual bool get_LockedStatus();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public extern virtual string get_AccuracyXY();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public extern virtual string get_AccuracyZ();
 
		/// <summary>
		/// Struct marshals the result as a VARIANT, so the date arrives boxed; a VT_DATE becomes a
		/// DateTime, and callers must cast or check the type.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		public extern virtual object get_SurveyDate();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_Type();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_DatabaseId();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual double get_ResidualX();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual double get_ResidualY();
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual int get_Status();
 
		/// <summary>
		/// Unlike get_Status, which returns a plain int, this returns the GeoSurvey enumeration
		/// type directly.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual ESRI.ArcGIS.GeoSurvey.enumGSControlStatus get_FitStatus();
 
		/// <summary>
		/// Only a subset of the getters have setters here: ParcelId, LockedStatus, Local,
		/// residuals, Status and FitStatus can be read but not assigned through this class.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_Id([In] int pId);
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_X([In] double pX);
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_Y([In] double pY);
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_Z([In] double pZ);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_Active([In] bool pActive);
 
		/// <summary>
		/// The managed string is copied into a freshly allocated BSTR for the duration of the call.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_Name([In, MarshalAs(UnmanagedType.BStr)] string pName);
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_AccuracyXY([In, MarshalAs(UnmanagedType.BStr)] string pAcc);
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_AccuracyZ([In, MarshalAs(UnmanagedType.BStr)] string pAcc);
 
		/// <summary>
		/// The argument is marshalled as a VARIANT: a DateTime becomes VT_DATE and null becomes
		/// VT_EMPTY.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_SurveyDate([In, MarshalAs(UnmanagedType.Struct)] object pDate);
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_Type([In] int pType);
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void set_DatabaseId([In] int pId);
		#endregion

		#region IGSAttributes methods
		/// <summary>
		/// IGSAttributes exposes a name-keyed set of extra values; the name goes in as a BSTR and
		/// the value comes back as a VARIANT-converted object.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		public extern virtual object GetProperty([In, MarshalAs(UnmanagedType.BStr)] string Name); 
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void SetProperty([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.Struct)]  object var);
 
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void AddProperty([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.Struct)]  object var);
 
		/// <summary>
		/// The enumerator is returned as an interface pointer wrapped in a runtime callable
		/// wrapper; attribute names are read by stepping through it.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.esriSystem.IEnumBSTR get_AttributeNames();

		#endregion
	}
}
