/*
 * Declares a managed wrapper for a native COM class, so C# code can create a parcel object and
 * call into it through the runtime's COM interop layer. The class has no managed logic. Each
 * property accessor and method is extern and marked InternalCall, so the runtime routes the call
 * to the native object instead of running a C# body. The marshalling attributes decide how values
 * cross the boundary: strings as BSTRs, object values as VARIANTs, and interface-typed values as
 * COM interface pointers. Because no class interface is generated, callers reach members through
 * the interfaces listed on the class.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// With ComImport, this GUID is the class identifier used to activate the native object when
	/// the class is constructed with new. Construction throws a COMException if no class is
	/// registered under that identifier. ClassInterfaceType.None means COM clients see only the
	/// implemented interfaces, not an interface generated from this class.
	/// </summary>
	[Guid("97E92E22-8658-4DE2-AACD-9E7A4B75338F")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComImport]
	public class CEParcelFeatureClass : CEParcelFeature, ICadastralFeature, ESRI.ArcGIS.GeoSurvey.IGSParcel, ESRI.ArcGIS.GeoSurvey.IGSAttributes
	{
		#region Virtual Members

		/// <summary>
		/// Getter only, so managed callers cannot assign this value; any change has to come from
		/// the native side.
		/// </summary>
		public virtual extern int Id { [MethodImpl(MethodImplOptions.InternalCall)] get; }

		/// <summary>
		/// BStr marshalling copies a managed string into a newly allocated BSTR on set. On get, it
		/// turns the returned BSTR into a managed string and frees the native copy, so callers
		/// never handle BSTR memory themselves.
		/// </summary>
		public virtual extern string Lot
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// Plain int and double properties cross the boundary by value with no conversion, so any
		/// range checking is left to the native implementation.
		/// </summary>
		public virtual extern int Type
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		public virtual extern string Area
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		public virtual extern bool Compiled
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		public virtual extern bool Historical
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		/// <summary>
		/// UnmanagedType.Struct on an object means a VARIANT. A boxed managed value is converted to
		/// the matching VARIANT type; for example, a DateTime becomes VT_DATE and null becomes an
		/// empty VARIANT.
		/// </summary>
		public virtual extern object LegalStartDate
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Struct)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: MarshalAs(UnmanagedType.Struct)]
			set;
		}

		public virtual extern object LegalEndDate
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Struct)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: MarshalAs(UnmanagedType.Struct)]
			set;
		}

		public virtual extern int Group
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		public virtual extern int Accuracy
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		public virtual extern double Rotation
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		public virtual extern double Scale
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		public virtual extern bool Unclosed
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		/// <summary>
		/// These misclose values and AngularMisclose below have getters only, so they are read from
		/// the native object and cannot be assigned from managed code.
		/// </summary>
		public virtual extern double MiscloseRatio { [MethodImpl(MethodImplOptions.InternalCall)] get; }

		public virtual extern double MiscloseDistance { [MethodImpl(MethodImplOptions.InternalCall)] get; }

		public virtual extern double MiscloseBearing { [MethodImpl(MethodImplOptions.InternalCall)] get; }

		public virtual extern double MiscloseAngle { [MethodImpl(MethodImplOptions.InternalCall)] get; }

		public virtual extern bool Joined
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		public virtual extern int DatabaseId
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		public virtual extern bool LockedStatus
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		public virtual extern bool Construction
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		public virtual extern bool ChangedStatus
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		public virtual extern double CentroidX
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		public virtual extern double CentroidY
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		public virtual extern bool Joining
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		public virtual extern bool Show { [MethodImpl(MethodImplOptions.InternalCall)] get; }

		/// <summary>
		/// Interface marshalling passes a raw COM interface pointer. A returned pointer is wrapped
		/// in a runtime callable wrapper, which keeps the native object alive while the managed
		/// reference is reachable.
		/// </summary>
		public virtual extern ESRI.ArcGIS.GeoSurvey.IGSPlan Plan
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		/// <summary>
		/// The two ref doubles are passed by pointer so the native call can write results back into
		/// the caller's variables. C# requires them to be definitely assigned before the call, even
		/// if the native side only writes them.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void ShapeStandardError(ref double dX, ref double dY);

		public virtual extern double BacksightBearing
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		public virtual extern double AngularMisclose { [MethodImpl(MethodImplOptions.InternalCall)] get; }

		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern ESRI.ArcGIS.GeoSurvey.IGSLine GetLine(int Id);

		/// <summary>
		/// The envelope argument goes across as an interface pointer, and the returned enumerator
		/// is wrapped like any other COM interface return value.
		/// </summary>
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern ESRI.ArcGIS.GeoSurvey.IEnumGSLines GetParcelLines([MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IEnvelope pIEnvelope, bool bRecycling);

		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern ESRI.ArcGIS.GeoSurvey.IEnumGSLinePoint GetLinePoints([MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IEnvelope pIEnvelope, bool bRecycling);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void DeleteLine(int index);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void DeleteAllLines();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void InsertLine(int index, [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pGSLine);

		/// <summary>
		/// All four bounds come back through ref parameters rather than a return value, so the
		/// caller supplies four initialised doubles and reads them after the call returns.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void GetExtent(ref double xmin, ref double ymin, ref double xmax, ref double ymax);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Modified();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void CalcAcrossRoadConnection(int point, double brg, double roadWidth, double lastRoadWidth, double lastBearing);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void CalcRoadLines(double startBrg, double endBrg, double roadWidth);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void CalcEasementLines(double startBrg, double endBrg, double roadWidth, int Type);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void CalcParcelLines();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void MergeMasterParcel([MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSParcel pMaster);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void AddRadialLines();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void ScaleUnits([MarshalAs(UnmanagedType.BStr)] string oldUnits);

		/// <summary>
		/// Both results come back through ref ints written by the native call; the return type is
		/// void, so nothing is returned directly.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void CheckParcelStructure(ref int pStatus, ref int pRow);

		/// <summary>
		/// LoopNo goes in by value, while the accuracy, bearing, distance, area and row results
		/// come back through ref parameters.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void CalcLoopMisclose(int LoopNo, ref double pAccuracy, ref double pBearing, ref double pDistance, ref double pArea, ref int pRow);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void UnjoinParcel();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void SelectForEditing();

		/// <summary>
		/// The name is sent as a BSTR, and the VARIANT result is unpacked into a boxed managed
		/// value, such as a boxed int for VT_I4.
		/// </summary>
		[return: MarshalAs(UnmanagedType.Struct)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern object GetProperty([MarshalAs(UnmanagedType.BStr)] string Name);

		/// <summary>
		/// The value is packed into a VARIANT using the same conversion rules as the other
		/// object-typed members.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void SetProperty([MarshalAs(UnmanagedType.BStr)] string Name, [MarshalAs(UnmanagedType.Struct)] object var);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void AddProperty([MarshalAs(UnmanagedType.BStr)] string Name, [MarshalAs(UnmanagedType.Struct)] object var);

		/// <summary>
		/// Getter only; the native string enumerator is returned as an interface pointer wrapped
		/// for managed use.
		/// </summary>
		public virtual extern ESRI.ArcGIS.esriSystem.IEnumBSTR AttributeNames
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		#endregion
	}
}
