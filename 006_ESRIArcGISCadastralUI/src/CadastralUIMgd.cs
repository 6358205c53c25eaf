/*
 * Exposes native COM classes to .NET as ordinary types, with no behaviour in C#: every member is
 * an extern InternalCall stub, so the runtime forwards each call to the COM object named by the
 * class's Guid and marshals arguments from these declarations. ControlPointsManagerClass shows a
 * window, starts and stops adding and editing control points, and adds, updates and deletes them
 * by int id or by name. It also raises OnControlPointMatched through a COM event source. The six
 * enumerator classes share one Add, Delete, Empty, Reset and Next shape over GeoSurvey objects,
 * with all collection state held in the native object.
 */
using System;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// Creating this class with new creates the COM object for this Guid. ClassInterfaceType.None
	/// means no extra class interface is generated, so its members are reached through the
	/// interfaces it lists. ComSourceInterfaces names IControlPointEvents as the event source, so
	/// .NET handlers can be attached to OnControlPointMatched. Unlike the enumerator classes below,
	/// it carries no FCanCreate flag.
	/// </summary>
	[ComImport, Guid("88eb9cb6-0bf7-49d9-9951-a0effcd52b0f"), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces(typeof(IControlPointEvents))]
	public class ControlPointsManagerClass : ControlPointsManager, IControlPointsManager, IControlPointEvents_Event, IControlPointsManager2
	{
		#region IControlPointsManager Members

		/// <summary>
		/// Parameter types here must match the COM interface this class implements, because the
		/// runtime builds the marshalling for the call from this declaration and not from any C#
		/// body.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void ShowWindow([In]bool Show);

		/// <summary>
		/// Starting and stopping are separate calls with no return value, so nothing on the C# side
		/// records whether an add or edit is in progress; that state lives in the native object.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void StartAddControlPoint();

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void StopAddControlPoint();

		/// <summary>
		/// The point arrives as an int id plus three separate doubles rather than a geometry
		/// object, so only plain values cross the COM boundary here.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void LoadSelectedPointInfo([In]int ptID, [In]double ptX, [In]double ptY, [In]double ptZ);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void StartEditControlPoint();

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void StopEditControlPoint();


		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Refresh([In]bool dlgOnly);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void SelectControlPointsTool();

		#endregion

		#region IControlPointEvents_Event Members
		/// <summary>
		/// The event is extern as well. Adding or removing a handler goes through
		/// IControlPointEvents_Event, which the runtime connects to the IControlPointEvents source
		/// declared on the class, so handlers run only when the native object fires it.
		/// </summary>
		public virtual extern event IControlPointEvents_OnControlPointMatchedEventHandler OnControlPointMatched;
		#endregion

		#region IControlPointsManager2 Members
		/// <summary>
		/// Name is marshalled as a BSTR, the COM string type. ptID is the same kind of int key that
		/// DeleteControlPoint and GetUpdatingControlPoint take.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void AddControlPoint([In]int ptID, [In]double X, [In]double Y, [In]double Z, [In]bool vbActive, [In][MarshalAs(UnmanagedType.BStr)]string Name);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void DeleteControlPoint([In]int ptID);

		/// <summary>
		/// The Interface return marshalling means the native object hands back an IGSControlPoint
		/// pointer, which the runtime wraps in a callable wrapper before returning it.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ESRI.ArcGIS.GeoSurvey.IGSControlPoint CreateControlPoint();

		/// <summary>
		/// Takes the control point as an interface pointer, so an object obtained from
		/// CreateControlPoint or GetUpdatingControlPoint can be passed straight back in.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void UpdateControlPoint([In][MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSControlPoint pGSControlPoint);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ESRI.ArcGIS.GeoSurvey.IGSControlPoint GetUpdatingControlPoint([In]int Id);

		/// <summary>
		/// Names are supplied as an IEnumBSTR COM enumerator rather than a .NET array, so callers
		/// must build that enumerator first. UpdateActiveStatusByName below takes the same kind of
		/// list plus one flag.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void DeleteControlPointsByName([In][MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.esriSystem.IEnumBSTR pControlNames);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void UpdateActiveStatusByName([In][MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.esriSystem.IEnumBSTR pControlNames, [In] bool active);

		#endregion

	}

	/// <summary>
	/// FCanCreate marks this class as creatable, so new EnumCEControlPointsClass() yields a fresh
	/// native collection. Because it also implements IEnumGSControlPoints, an instance can be
	/// passed wherever that GeoSurvey interface is expected.
	/// </summary>
	[ComImport, Guid("DDBF89D9-25E4-4E00-B148-670F3AF253E0"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
	public class EnumCEControlPointsClass : EnumCEControlPoints, IEnumCEControlPoints, ESRI.ArcGIS.GeoSurvey.IEnumGSControlPoints
	{
		#region IEnumCEControlPoints Members

		/// <summary>
		/// Add and Delete take the same interface type that Next returns, so an item read from the
		/// collection can be handed back to Delete.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Add([In][MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSControlPoint pControlPoint);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Delete([In][MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSControlPoint pControlPoint);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Empty();

		/// <summary>
		/// Reset and Next take their position from the native object, so two loops over the same
		/// instance share one read position.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Reset();

		/// <summary>
		/// Each call returns one item as an interface pointer, which the runtime wraps for .NET
		/// callers.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ESRI.ArcGIS.GeoSurvey.IGSControlPoint Next();

		#endregion

	}

	/// <summary>
	/// Same enumerator shape as the control-point collection, here holding IGSLinePoint items and
	/// also usable as IEnumGSLinePoint.
	/// </summary>
	[ComImport, Guid("FBE355B8-2C7B-42CA-89FB-5918ECDAEF5E"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
	public class EnumCELinePointsClass : EnumCELinePoints, IEnumCELinePoints,ESRI.ArcGIS.GeoSurvey.IEnumGSLinePoint
	{
		#region IEnumCELinePoints Members

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Add([In][MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSLinePoint pPoint);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Delete([In][MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSLinePoint pPoint);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Empty();

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Reset();

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ESRI.ArcGIS.GeoSurvey.IGSLinePoint Next();

		#endregion
	}

	/// <summary>
	/// Same collection shape for IGSLine items, usable as IEnumGSLines. Its Next differs from the
	/// other classes.
	/// </summary>
	[ComImport, Guid("408CAA84-D124-4F93-B008-D874DE71D99B"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
	public class EnumCELinesClass : EnumCELines, IEnumCELines,ESRI.ArcGIS.GeoSurvey.IEnumGSLines
	{
		#region IEnumCELines Members

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Add([In][MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSLine pLine);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Delete([In][MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSLine pLine);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Empty();

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Reset();

		/// <summary>
		/// Next returns two objects together through ref parameters, a parcel and a line, instead
		/// of a single return value. C# requires both variables to be assigned before the call, and
		/// null is allowed. Both must be read afterwards, since [In][Out] marshals each value in
		/// and back out.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Next([In][Out][MarshalAs(UnmanagedType.Interface)]ref ESRI.ArcGIS.GeoSurvey.IGSParcel ppGSParcel, [In][Out][MarshalAs(UnmanagedType.Interface)]ref ESRI.ArcGIS.GeoSurvey.IGSLine ppGSLine);

		#endregion

	}

	/// <summary>
	/// Same collection shape for IGSParcel items, usable as IEnumGSParcels; its Next returns the
	/// parcel directly.
	/// </summary>
	[ComImport, Guid("95A53F35-6BF5-4B3C-A6ED-E62171CEB76E"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
	public class EnumCEParcelsClass : EnumCEParcels, IEnumCEParcels, ESRI.ArcGIS.GeoSurvey.IEnumGSParcels
	{
		#region IEnumCEParcels Members

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Add([In][MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSParcel pParcel);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Delete([In][MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSParcel pParcel);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Empty();

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Reset();

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ESRI.ArcGIS.GeoSurvey.IGSParcel Next();

		#endregion
	}
	
	/// <summary>
	/// Same collection shape for IGSPlan items, usable as IEnumGSPlans.
	/// </summary>
	[ComImport, Guid("5CB7762A-74E4-4123-BA57-F771EBC30063"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
	public class EnumCEPlansClass : EnumCEPlans, IEnumCEPlans, ESRI.ArcGIS.GeoSurvey.IEnumGSPlans
	{
		#region IEnumCEPlans Members

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Add([In][MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSPlan pPlan);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Delete([In][MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSPlan pPlan);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Empty();

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Reset();

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ESRI.ArcGIS.GeoSurvey.IGSPlan Next();

		#endregion

	}

	/// <summary>
	/// Same collection shape for IGSPoint items, usable as IEnumGSPoints.
	/// </summary>
	[ComImport, Guid("EC9427D7-28CD-473D-9AC3-A48342C0B792"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
	public class EnumCEPointsClass : EnumCEPoints, IEnumCEPoints,ESRI.ArcGIS.GeoSurvey.IEnumGSPoints
	{
		#region IEnumCEPoints Members

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Add([In][MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSPoint pPoint);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Delete([In][MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSPoint pPoint);

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Empty();

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void Reset();

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ESRI.ArcGIS.GeoSurvey.IGSPoint Next();

		#endregion
	}
}
