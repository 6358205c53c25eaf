/*
 * Declares one coclass interface per cadastral UI class, each marked with CoClass naming that
 * class. Its base list decides what a variable of the interface type offers: the default
 * interface's members, plus events from any _Event interfaces listed, whose add and remove go
 * through the provider that interface names. Several interfaces share one default interface, and
 * many extend interfaces declared here with no members.
 */
namespace ESRI.ArcGIS.CadastralUI
{
	using System.Runtime.InteropServices;

	// Coclass interfaces: each names its coclass class and extends its default interface (the first
	// one after it in the class's base list), plus the _Event interfaces that the class lists.

	[CoClass(typeof(CEAccuracyFeatureClass))]
	public interface CEAccuracyFeature : ESRI.ArcGIS.GeoSurvey.IGSAccuracy
	{
	}

	/// <summary>
	/// The default interface comes from the GeoSurvey library, as for CEAccuracyFeature above.
	/// </summary>
	[CoClass(typeof(CECadastralAccuraciesClass))]
	public interface CECadastralAccuracies : ESRI.ArcGIS.GeoSurvey.ICadastralAccuracies
	{
	}

	/// <summary>
	/// This and the next five feature interfaces extend ICadastralFeature, which is declared with
	/// no members, so they offer none themselves.
	/// </summary>
	[CoClass(typeof(CEControlPointFeatureClass))]
	public interface CEControlPointFeature : ICadastralFeature
	{
	}

	[CoClass(typeof(CELineFeatureClass))]
	public interface CELineFeature : ICadastralFeature
	{
	}

	[CoClass(typeof(CELinePointFeatureClass))]
	public interface CELinePointFeature : ICadastralFeature
	{
	}

	[CoClass(typeof(CEParcelFeatureClass))]
	public interface CEParcelFeature : ICadastralFeature
	{
	}

	[CoClass(typeof(CEPlanFeatureClass))]
	public interface CEPlanFeature : ICadastralFeature
	{
	}

	[CoClass(typeof(CEPointFeatureClass))]
	public interface CEPointFeature : ICadastralFeature
	{
	}

	/// <summary>
	/// Combines IExtension with seven event interfaces; adding an AfterDraw handler through this
	/// type, for example, reaches IActiveViewEvents_EventProvider through IActiveViewEvents_Event.
	/// </summary>
	[CoClass(typeof(CadastralEditorExtensionClass))]
	public interface CadastralEditorExtension : ESRI.ArcGIS.esriSystem.IExtension, ICadastralPacketEvents_Event, IBuildEvents_Event, IDocumentEvents_Event, IActiveViewEvents_Event, IMapEvents_Event, IParcelEditEvents_Event, ICadastralEditorEvents_Event
	{
	}

	[CoClass(typeof(CadastralFabricDefDialogClass))]
	public interface CadastralFabricDefDialog : ICadastralFabricDefDialog
	{
	}

	/// <summary>
	/// IControlPointEvents_Event adds the OnControlPointMatched event to the manager.
	/// </summary>
	[CoClass(typeof(ControlPointsManagerClass))]
	public interface ControlPointsManager : IControlPointsManager, IControlPointEvents_Event
	{
	}

	/// <summary>
	/// This and the next five enumerator interfaces each extend their own IEnumCE interface.
	/// </summary>
	[CoClass(typeof(EnumCEControlPointsClass))]
	public interface EnumCEControlPoints : IEnumCEControlPoints
	{
	}

	[CoClass(typeof(EnumCELinePointsClass))]
	public interface EnumCELinePoints : IEnumCELinePoints
	{
	}

	[CoClass(typeof(EnumCELinesClass))]
	public interface EnumCELines : IEnumCELines
	{
	}

	[CoClass(typeof(EnumCEParcelsClass))]
	public interface EnumCEParcels : IEnumCEParcels
	{
	}

	[CoClass(typeof(EnumCEPlansClass))]
	public interface EnumCEPlans : IEnumCEPlans
	{
	}

	[CoClass(typeof(EnumCEPointsClass))]
	public interface EnumCEPoints : IEnumCEPoints
	{
	}

	[CoClass(typeof(EnumSelectedPlanNodesInfoClass))]
	public interface EnumSelectedPlanNodesInfo : IEnumCESelectedPlanNodesInfo
	{
	}

	/// <summary>
	/// Both importer interfaces share IFabricImporterUI.
	/// </summary>
	[CoClass(typeof(FabricCogoImporterUIClass))]
	public interface FabricCogoImporterUI : IFabricImporterUI
	{
	}

	[CoClass(typeof(FabricControlPointImporterUIClass))]
	public interface FabricControlPointImporterUI : IFabricImporterUI
	{
	}

	[CoClass(typeof(GSForwardStarClass))]
	public interface GSForwardStar : IGSForwardStar
	{
	}

	[CoClass(typeof(JobBookClass))]
	public interface JobBook : IJobBook
	{
	}

	[CoClass(typeof(JobManagerClass))]
	public interface JobManager : IJobManager
	{
	}

	/// <summary>
	/// Listing both join event interfaces gives one object all six join events.
	/// </summary>
	[CoClass(typeof(JoinParcelManagerClass))]
	public interface JoinParcelManager : IJoinParcelManager, IParcelJoinEvents_Event, IParcelJoinEvents2_Event
	{
	}

	[CoClass(typeof(JoinedControlPointLayerClass))]
	public interface JoinedControlPointLayer : IJoinedControlPointLayer
	{
	}

	[CoClass(typeof(JoinedLinePointLayerClass))]
	public interface JoinedLinePointLayer : IJoinedLinePointLayer
	{
	}

	/// <summary>
	/// The three property page interfaces extend ICadastralEditorPage; ILinesParcelPropPage and
	/// IParcelDetailsPropPage are not in their base lists.
	/// </summary>
	[CoClass(typeof(LinesParcelPropPageClass))]
	public interface LinesParcelPropPage : ICadastralEditorPage
	{
	}

	/// <summary>
	/// MergeParcels and four other dialog interfaces share ICadastralDialog; IPlanDirectory is not
	/// in PlanDirectory's base list.
	/// </summary>
	[CoClass(typeof(MergeParcelsClass))]
	public interface MergeParcels : ICadastralDialog
	{
	}

	[CoClass(typeof(PacketJoinedLayerClass))]
	public interface PacketJoinedLayer : IPacketJoinedLayer
	{
	}

	[CoClass(typeof(ParcelClosurePropPageClass))]
	public interface ParcelClosurePropPage : ICadastralEditorPage
	{
	}

	[CoClass(typeof(ParcelConstructionClass))]
	public interface ParcelConstruction : IParcelConstruction
	{
	}

	[CoClass(typeof(ParcelDetailsPropPageClass))]
	public interface ParcelDetailsPropPage : ICadastralEditorPage
	{
	}

	[CoClass(typeof(ParcelDivisionClass))]
	public interface ParcelDivision : ICadastralDialog
	{
	}

	/// <summary>
	/// This and the other build method interfaces, for equal parts, equal width, split and
	/// planarize, extend IBuildMethod rather than the same-named empty interfaces declared in this
	/// namespace.
	/// </summary>
	[CoClass(typeof(ParcelDivisionEqualAreaMethodClass))]
	public interface ParcelDivisionEqualAreaMethod : IBuildMethod
	{
	}

	[CoClass(typeof(ParcelDivisionEqualPartsMethodClass))]
	public interface ParcelDivisionEqualPartsMethod : IBuildMethod
	{
	}

	[CoClass(typeof(ParcelDivisionEqualWidthMethodClass))]
	public interface ParcelDivisionEqualWidthMethod : IBuildMethod
	{
	}

	[CoClass(typeof(ParcelExplorerClass))]
	public interface ParcelExplorer : IParcelExplorer
	{
	}

	/// <summary>
	/// The default interface is IParcelJoinEvents2 itself, the source interface that
	/// IParcelJoinEvents2_Event names.
	/// </summary>
	[CoClass(typeof(ParcelJoinEvents2Class))]
	public interface ParcelJoinEvents2 : IParcelJoinEvents2
	{
	}

	[CoClass(typeof(ParcelRemainderClass))]
	public interface ParcelRemainder : ICadastralDialog
	{
	}

	[CoClass(typeof(ParcelSplitMethodClass))]
	public interface ParcelSplitMethod : IBuildMethod
	{
	}

	[CoClass(typeof(ParcelTransformationClass))]
	public interface ParcelTransformation : ICadastralDialog
	{
	}

	[CoClass(typeof(PlanDirectoryClass))]
	public interface PlanDirectory : ICadastralDialog
	{
	}

	[CoClass(typeof(PlanarizeMethodClass))]
	public interface PlanarizeMethod : IBuildMethod
	{
	}

	[CoClass(typeof(PointCalculationClass))]
	public interface PointCalculation : IPointCalculation
	{
	}

	/// <summary>
	/// Refresh, Show and SetActiveObject come through IParcelPropertiesWindow.
	/// </summary>
	[CoClass(typeof(PropertiesDockableWindowClass))]
	public interface PropertiesDockableWindow : IParcelPropertiesWindow
	{
	}

	[CoClass(typeof(ScaleRotateTrackerClass))]
	public interface ScaleRotateTracker : IScaleRotateTracker
	{
	}

	/// <summary>
	/// Extends the Display library's INewLineFeedback; ISegmentedLineFeedback, declared with no
	/// members, is not in the list.
	/// </summary>
	[CoClass(typeof(SegmentedLineFeedbackClass))]
	public interface SegmentedLineFeedback : ESRI.ArcGIS.Display.INewLineFeedback
	{
	}
}
