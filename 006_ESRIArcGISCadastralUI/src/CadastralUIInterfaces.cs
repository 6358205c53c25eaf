/*
 * Declares the interfaces that the coclass interfaces extend or that the cadastral classes name.
 * Most are empty and only give a type to refer to; ICEControlPoint, the editor settings,
 * undo/redo, unit converter, parcel details page, properties window and plan directory interfaces
 * carry members. MarshalAs attributes record each value's COM form: BSTR for strings, VARIANT for
 * objects, interface pointers for geometry.
 */
namespace ESRI.ArcGIS.CadastralUI
{
	using System.Runtime.InteropServices;

	// Interfaces that the coclass classes implement or name, with the members that the classes
	// show for them. Their IIDs are not known here, so they are plain managed interfaces.

	public interface IBuildMethodEdit
	{
	}

	public interface IBuildMethodUI
	{
	}

	/// <summary>
	/// Control point properties, written as the get_/set_ methods that CEControlPointFeatureClass
	/// declares.
	/// </summary>
	public interface ICEControlPoint
	{
		/// <summary>
		/// Properties are get_/set_ method pairs, not C# properties; Local, ParcelId, LockedStatus,
		/// ResidualX, ResidualY, Status and FitStatus have only getters, so they are read-only
		/// through this interface.
		/// </summary>
		int get_Id();
		double get_X();
		double get_Y();
		double get_Z();
		bool get_Active();
		bool get_Local();
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_Name();
		int get_ParcelId();
		bool get_LockedStatus();
		/// <summary>
		/// Accuracies travel as strings, not numbers, both in and out.
		/// </summary>
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_AccuracyXY();
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_AccuracyZ();
		/// <summary>
		/// The survey date is an object marshalled as a VARIANT, and set_SurveyDate takes it the
		/// same way.
		/// </summary>
		[return: MarshalAs(UnmanagedType.Struct)]
		object get_SurveyDate();
		int get_Type();
		int get_DatabaseId();
		double get_ResidualX();
		double get_ResidualY();
		int get_Status();
		/// <summary>
		/// FitStatus is typed with the GeoSurvey enumeration, while Status and Type are plain ints.
		/// </summary>
		ESRI.ArcGIS.GeoSurvey.enumGSControlStatus get_FitStatus();
		void set_Id([In] int pId);
		void set_X([In] double pX);
		void set_Y([In] double pY);
		void set_Z([In] double pZ);
		void set_Active([In] bool pActive);
		void set_Name([In, MarshalAs(UnmanagedType.BStr)] string pName);
		void set_AccuracyXY([In, MarshalAs(UnmanagedType.BStr)] string pAcc);
		void set_AccuracyZ([In, MarshalAs(UnmanagedType.BStr)] string pAcc);
		void set_SurveyDate([In, MarshalAs(UnmanagedType.Struct)] object pDate);
		void set_Type([In] int pType);
		void set_DatabaseId([In] int pId);
	}

	public interface ICadastralEditorSettings
	{
	}

	/// <summary>
	/// Settings2 and Settings3 both declare ParcelMapSpaceEditing and MeasurementView; a class
	/// implementing both with one public property of each name satisfies both interfaces.
	/// </summary>
	public interface ICadastralEditorSettings2
	{
		esriCadastralEditMode CadastralEditMode { get; set; }
		bool ParcelMapSpaceEditing { get; set; }
		bool MeasurementView { get; set; }
		bool EditingAutoZoom { get; set; }
	}

	public interface ICadastralEditorSettings3
	{
		bool ParcelMapSpaceEditing { get; set; }
		bool MeasurementView { get; set; }
		bool UnadjustedView { get; set; }
		ESRI.ArcGIS.GeoDatabaseExtensions.esriParcelAdjustmentType ParcelAdjustment { get; set; }
	}

	public interface ICadastralEditorSnapping
	{
	}

	public interface ICadastralExtensionManager
	{
	}

	public interface ICadastralExtensionManager2
	{
	}

	/// <summary>
	/// Declared with no members; the six CE feature coclass interfaces extend it.
	/// </summary>
	public interface ICadastralFeature
	{
	}

	public interface ICadastralParcelNamer
	{
	}

	public interface ICadastralPlanManager
	{
	}

	public interface ICadastralSelection
	{
	}

	public interface ICadastralSelection2
	{
	}

	public interface ICadastralUndoRedo
	{
		void StartUndoRedoSession([In, MarshalAs(UnmanagedType.BStr)] string undoRedoName);
		void WriteUndoRedoSession([In] bool createUndoRedoObject);
	}

	public interface IJoinedControlPointLayer
	{
	}

	public interface IJoinedLinePointLayer
	{
	}

	public interface ILinesParcelPropPage
	{
	}

	public interface IMetricUnitConverterFlexPoints
	{
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.Geometry.ICurve GetSurveyedLine([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pGSLine, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.ICadastralPoints pCadaPoints, [In] bool isReversed, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IPoint pStartPointOverride);
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.Geometry.ICurve GetLine([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pGSLine, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.ICadastralPoints pCadaPoints);
		/// <summary>
		/// Coordinates and distances come back through [In, Out] ref doubles, here and in
		/// GetPointCoordinates, ConvertXY and ConvertDistance, so callers pass assigned variables
		/// and read them afterwards.
		/// </summary>
		void GetLineCoordinates([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pGSLine, [In] esriCadastralPointType ePointType, [In, Out] ref double pX, [In, Out] ref double pY);
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.Geometry.IPoint GetPoint([In, MarshalAs(UnmanagedType.IUnknown)] object pGSPoint);
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.GeoSurvey.IGSPoint SetGSPoint([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IPoint pPoint);
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.GeoSurvey.IGSControlPoint SetGSControlPoint([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IPoint pPoint);
		void GetPointCoordinates([In, MarshalAs(UnmanagedType.IUnknown)] object pGSPoint, [In, Out] ref double pX, [In, Out] ref double pY, [In, Out] ref double pZ);
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.GeoSurvey.IGSPoint SetGSPointCoordinates([In] double X, [In] double Y, [In] double Z);
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.GeoSurvey.IGSControlPoint SetGSControlPointCoordinates([In] double X, [In] double Y, [In] double Z);
		/// <summary>
		/// X and Y go in by value; the converted pair is written to pX and pY, as eConversionType
		/// directs.
		/// </summary>
		void ConvertXY([In] esriCadastralUnitConversionType eConversionType, [In] double X, [In] double Y, [In, Out] ref double pX, [In, Out] ref double pY);
		void ConvertDistance([In] esriCadastralUnitConversionType eConversionType, [In] double dist, [In, Out] ref double pDist);
		/// <summary>
		/// Unlike the XY and distance conversions, the envelope conversion returns its result
		/// rather than writing through ref.
		/// </summary>
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.Geometry.IEnvelope ConvertEnvelope([In] esriCadastralUnitConversionType eConversionType, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IEnvelope pEnvelope);
		void CacheFlexPoints([In] bool Cache);
		void AddLineToSegmentCollection([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pLine, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.ICadastralPoints pCadastralPoints, [In] bool flexLinesInMeasurementMode, [In] bool mapUnits, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.ISegmentCollection pParcelLines);
	}

	public interface IPacketJoinedLayer
	{
	}

	public interface IParcelDetailsPropPage
	{
		/// <summary>
		/// Not in ParcelDetailsPropPage's base list, which names ICadastralEditorPage instead.
		/// </summary>
		void OnSetActive();
		void Clear();
		bool DoesApply();
	}

	public interface IParcelDivisionEqualAreaMethod
	{
	}

	public interface IParcelDivisionEqualPartsMethod
	{
	}

	public interface IParcelDivisionEqualWidthMethod
	{
	}

	public interface IParcelNamerProperties
	{
	}

	public interface IParcelPropertiesWindow
	{
		void Refresh();
		void Show([In] bool Show);
		/// <summary>
		/// The active object is passed as IUnknown, so any COM object can be handed over.
		/// </summary>
		void SetActiveObject([MarshalAs(UnmanagedType.IUnknown), In] object pGSObject);
	}

	public interface IParcelSplitMethod
	{
	}

	public interface IPlanDirectory
	{
		/// <summary>
		/// PlanDirectory extends ICadastralDialog, not this interface.
		/// </summary>
		void Refresh();
	}

	public interface IPlanarizeMethod
	{
	}

	/// <summary>
	/// SegmentedLineFeedback extends INewLineFeedback, not this empty interface.
	/// </summary>
	public interface ISegmentedLineFeedback
	{
	}

	public interface ISelectedPlanNodeInfo
	{
	}
}
