/*
 * Declares managed wrappers for COM classes of the cadastral editing UI, plus the enums their
 * interfaces take as arguments. Each class is marked ComImport with no class interface, so its
 * extern InternalCall members have no managed body and the runtime forwards every call to the COM
 * object. Code reaches the classes through the interfaces each one lists. Classes flagged
 * FCanCreate can be created with new, which activates the COM object by the class Guid. Some enums
 * are bit flags whose members combine with OR, while others are plain sequential choices where
 * only one value applies.
 */
namespace ESRI.ArcGIS.CadastralUI
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	/// <summary>
	/// FCanCreate marks this class as creatable, so constructing it with new activates the COM
	/// object named by the Guid above; DoModal, from ICadastralDialog, is its only declared member.
	/// </summary>
	[Guid("B0A7B5AF-4121-4E88-B0C6-57B934D405DD")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class ParcelRemainderClass : ParcelRemainder, ICadastralDialog
	{
		/// <summary>
		/// The parent window handle travels as a plain int, aliased to stdole.OLE_HANDLE in the
		/// type library.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void DoModal([In, ComAliasName("stdole.OLE_HANDLE")] int parentWindow);
	}

	/// <summary>
	/// Lists IBuildMethod, IBuildMethod2 and IBuildMethodEdit beside IParcelSplitMethod, and
	/// carries no FCanCreate flag, unlike the creatable classes in this namespace.
	/// </summary>
	[Guid("4B371479-7C8C-438C-A8B2-9CEADE59322D")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComImport]
	public class ParcelSplitMethodClass : ParcelSplitMethod, IBuildMethod, IBuildMethod2, IBuildMethodEdit, IParcelSplitMethod
	{
		/// <summary>
		/// Receives the previously active build method as an IBuildMethod interface pointer.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Activate([MarshalAs(UnmanagedType.Interface), In] IBuildMethod oldMethod);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Deactivate();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool Execute();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Undo();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Reset();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void BuildCompleted();
	}

	/// <summary>
	/// GetLocation takes an esriFabricSnapType flag value declared below, and the geometry members
	/// come in pairs that share state inside the COM object: SaveGeometries with RevertGeometries,
	/// and Cache with ClearCache.
	/// </summary>
	[Guid("9422DCEE-6C05-408E-86BC-5EB476508057")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComImport]
	public class ParcelTransformationClass : ParcelTransformation, ICadastralDialog, IParcelTransformation
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void DoModal([In, ComAliasName("stdole.OLE_HANDLE")] int parentWindow);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool SetEnabled([In] bool ifModified);
		/// <summary>
		/// snapType is a flag set, so combined values such as eFSTControlAndFeature (16|256 = 272)
		/// can be passed as well as single bits.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ESRI.ArcGIS.Geometry.IPoint GetLocation([In] esriFabricSnapType snapType);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool HasOutofToleranceCenterPoint([In] bool testDatabase);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void SaveGeometries();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void RevertGeometries();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Redraw();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Cache();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Commit([In] bool reallocateCenterPoints);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void ClearCache();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void UpdateMiniToolbar([MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.Geometry.IPoint pPoint);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void ProcessKeyDown([In] int keyState, [In] int shift);
	}

	[Guid("59FED126-4B23-4D61-99ED-2279C1E6D3FF")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComImport]
	public class PlanDirectoryClass : PlanDirectory, ICadastralDialog, IPlanDirectory
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void DoModal([In, ComAliasName("stdole.OLE_HANDLE")] int parentWindow);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Refresh();
	}

	/// <summary>
	/// Exposes the same IBuildMethod and IBuildMethod2 members as ParcelSplitMethodClass but does
	/// not list IBuildMethodEdit.
	/// </summary>
	[Guid("B6597C39-1F11-487F-B9B5-1C6944BCB65F")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComImport]
	public class PlanarizeMethodClass : PlanarizeMethod, IBuildMethod, IBuildMethod2, IPlanarizeMethod
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Activate([MarshalAs(UnmanagedType.Interface), In] IBuildMethod oldMethod);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Deactivate();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool Execute();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Undo();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Reset();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void BuildCompleted();
	}

	/// <summary>
	/// Creatable calculator that takes IGSLine objects from the GeoSurvey library and computes
	/// point positions from them.
	/// </summary>
	[Guid("86BE7E14-F513-470C-B3CC-8DDA29DC4115")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class PointCalculationClass : PointCalculation, IPointCalculation
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void AddLine([MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.GeoSurvey.IGSLine pLine);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Empty();
		/// <summary>
		/// Returns a double and also writes X through the ref argument, so C# requires the caller
		/// to pass an assigned variable.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern double GetCalculatedPoint([In] int PointID, [In, Out] ref double X);
		/// <summary>
		/// Takes the start and end point each twice, as an int id and as an IGSPoint, along with an
		/// adjustment type from GeoDatabaseExtensions and a bool for scale and rotation.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void CalculatePoints([In] ESRI.ArcGIS.GeoDatabaseExtensions.esriParcelAdjustmentType adjustmentType, [In] int startPointId, [MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.GeoSurvey.IGSPoint pStartPoint, [In] int endPointId, [MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.GeoSurvey.IGSPoint pEndPoint, [In] bool ApplyScaleAndRotation);
	}

	/// <summary>
	/// Implements three versions of the properties-window interface plus ICadastralEditorPages.
	/// Members repeated across versions are declared twice, once public and once as an explicit
	/// interface implementation, and each declaration is a separate extern entry.
	/// </summary>
	[Guid("3B0A875D-63AF-4C04-B637-91CF5B2BEB67")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComImport]
	public class PropertiesDockableWindowClass : PropertiesDockableWindow, IParcelPropertiesWindow, IParcelPropertiesWindow2, IParcelPropertiesWindow3, ICadastralEditorPages
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Refresh();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Show([In] bool Show);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void SetActiveObject([MarshalAs(UnmanagedType.IUnknown), In] object pGSObject);

		/// <summary>
		/// Being explicit, hWnd and Visible are reachable only through an IParcelPropertiesWindow2
		/// reference; both have a getter only, so they are read-only.
		/// </summary>
		[ComAliasName("stdole.OLE_HANDLE")]
		extern int IParcelPropertiesWindow2.hWnd
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: ComAliasName("stdole.OLE_HANDLE")]
			get;
		}
		extern bool IParcelPropertiesWindow2.Visible
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Calls made through an IParcelPropertiesWindow2 reference land on these explicit members,
		/// not on the public Refresh, Show and SetActiveObject above.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		extern void IParcelPropertiesWindow2.Refresh();
		[MethodImpl(MethodImplOptions.InternalCall)]
		extern void IParcelPropertiesWindow2.Show([In] bool Show);
		[MethodImpl(MethodImplOptions.InternalCall)]
		extern void IParcelPropertiesWindow2.SetActiveObject([MarshalAs(UnmanagedType.IUnknown), In] object pGSObject);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void RefreshAll();
		[MethodImpl(MethodImplOptions.InternalCall)]
		extern void IParcelPropertiesWindow3.RefreshAll();
		/// <summary>
		/// PageCount, SelectedPage and the indexer are read-only and explicit, so they need an
		/// IParcelPropertiesWindow3 reference.
		/// </summary>
		extern int IParcelPropertiesWindow3.PageCount
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		extern int IParcelPropertiesWindow3.SelectedPage
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// The indexer maps to a COM property with an Index argument and returns an
		/// ICadastralEditorPage interface pointer.
		/// </summary>
		extern ICadastralEditorPage IParcelPropertiesWindow3.this[[In] int Index]
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void ReloadFromSelection([In] bool invalidateSelection);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void AddPages();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void OnApply();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void SetObject([MarshalAs(UnmanagedType.IUnknown), In] object pUnk);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void ClearPages();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void ReinitializeTabs();
		/// <summary>
		/// Takes a page object rather than an index, so a page read from the indexer above can be
		/// passed straight in, since the types match.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void SelectPage([MarshalAs(UnmanagedType.Interface), In] ICadastralEditorPage pPage);
	}

	/// <summary>
	/// Creatable tracker; OnMouseMove is the only handler that takes a map point, and OnMouseUp,
	/// OnKeyDown and Deactivate return bool while OnMouseDown returns nothing.
	/// </summary>
	[Guid("51C229C5-9B86-48BD-B602-44A4F535553A")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class ScaleRotateTrackerClass : ScaleRotateTracker, IScaleRotateTracker
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Refresh();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void OnMouseDown();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void OnMouseMove([MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.Geometry.IPoint mapPoint);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool OnMouseUp();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool OnKeyDown([In] int KeyCode);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool Deactivate();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void AddGeometry([MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.Geometry.IGeometry Geometry);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void ClearGeometry();
		/// <summary>
		/// Pairs a geometry with an IMarkerSymbol, whereas AddGeometry takes the geometry alone;
		/// ClearGeometry takes no argument.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void AddPoint([MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.Geometry.IGeometry Geometry, [MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.Display.IMarkerSymbol sym);
	}

	/// <summary>
	/// The SpecialName get_ and set_ methods are property accessors written out as methods, so
	/// Symbol and Constraint can be read and written while Display has only a setter.
	/// </summary>
	[Guid("382FEC79-22E9-4227-A0AB-145AEDA11934")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[ComImport]
	public class SegmentedLineFeedbackClass : SegmentedLineFeedback, ESRI.ArcGIS.Display.INewLineFeedback, ISegmentedLineFeedback
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_Symbol([MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.Display.ISymbol Symbol);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ESRI.ArcGIS.Display.ISymbol get_Symbol();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_Display([MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.Display.IScreenDisplay A_1);
		/// <summary>
		/// The device context arrives as an int aliased to esriSystem.OLE_HANDLE.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Refresh([In, ComAliasName("esriSystem.OLE_HANDLE")] int hDC);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void MoveTo([MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.Geometry.IPoint Point);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Start([MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.Geometry.IPoint Point);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void AddPoint([MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.Geometry.IPoint Point);
		/// <summary>
		/// Stop is the only member here that returns geometry, an IPolyline.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ESRI.ArcGIS.Geometry.IPolyline Stop();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern ESRI.ArcGIS.Display.esriLineConstraints get_Constraint();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_Constraint([In] ESRI.ArcGIS.Display.esriLineConstraints constrain);
	}

	/// <summary>
	/// Members take the implicit values 0, 1 and 2.
	/// </summary>
	[Guid("CE92F7D7-23D4-47F1-AFEF-40D1F4996DD1")]
	public enum enumSLTOperations
	{
		eSLTSelected,
		eSLTAllLines,
		eSLTAllLinesExceptParent
	}

	/// <summary>
	/// Values run from 1 to 5 and are not distinct bits, so each names a single property: OR-ing
	/// them collides, e.g. esriBPDontSetParentHistoric | esriBPSwitchToParcelMode equals
	/// esriBPRemoveParentParcel (1|2 = 3).
	/// </summary>
	[Guid("D5FF9C65-F7F0-4A87-93C9-5A5A5E9CB1B3")]
	public enum esriBuildProperties
	{
		esriBPDontSetParentHistoric = 1,
		esriBPSwitchToParcelMode = 2,
		esriBPRemoveParentParcel = 3,
		esriBPShowInBuildMethodUI = 4,
		esriBPDivisionMethod = 5
	}

	/// <summary>
	/// Each member is its own bit, so object kinds combine with OR; esriCadastralCacheObjectsAll is
	/// 63, the sum 1+2+4+8+16+32 of all six bits.
	/// </summary>
	[Guid("326A885B-D622-4C5C-8CF3-D08449170507")]
	public enum esriCadastralCacheObjectType
	{
		esriCadastralCacheParcel = 1,
		esriCadastralCacheJoiningParcel = 2,
		esriCadastralCachePoint = 4,
		esriCadastralCacheLine = 8,
		esriCadastralCacheLinePoint = 16,
		esriCadastralCacheControlPoint = 32,
		esriCadastralCacheObjectsAll = 63
	}

	/// <summary>
	/// Starts at 1, so no member is 0; esriCEMBoth takes the implicit value 3, which equals
	/// esriCEMShowJobManagementCommands | esriCEMMapEditing (1|2).
	/// </summary>
	[Guid("58A73A06-0978-4A47-8A04-FBFCBACBDBB0")]
	public enum esriCadastralEditMode
	{
		esriCEMShowJobManagementCommands = 1,
		esriCEMMapEditing,
		esriCEMBoth
	}

	/// <summary>
	/// No explicit values, so esriCadastralToPoint is 0 and is the value of an unassigned field.
	/// </summary>
	[Guid("F8DE886F-BD3A-4493-AA17-30AF30A0D530")]
	public enum esriCadastralPointType
	{
		esriCadastralToPoint,
		esriCadastralFromPoint,
		esriCadastralCenterPoint
	}

	/// <summary>
	/// Nine members with implicit values 0 to 8; esriTemplateDialogControl is 0 and therefore the
	/// default.
	/// </summary>
	[Guid("3F18AE80-2D4C-4A49-BA7A-FEEE8B8792F2")]
	public enum esriCadastralTemplateDialog
	{
		esriTemplateDialogControl,
		esriTemplateDialogParcel,
		esriTemplateDialogConstruction,
		esriTemplateDialogMerge,
		esriTemplateDialogDivision,
		esriTemplateDialogRemainder,
		esriTemplateDialogDuplicate,
		esriTemplateDialogPaste,
		esriTemplateLoadTraverse
	}

	/// <summary>
	/// esriCUCToMetric is 0, so it is the value of an unassigned field.
	/// </summary>
	[Guid("57779E11-091E-4CAC-975C-FC129A2A489E")]
	public enum esriCadastralUnitConversionType
	{
		esriCUCToMetric,
		esriCUCFromMetric
	}

	/// <summary>
	/// Bit flags: eFSTControlAndFeature is 272 = 16|256, and eFSTAll is 0x11111111 (286331153),
	/// which holds the eFSTSelf, eFSTControl and eFSTFeature bits plus higher bits no member here
	/// names. Test for a kind with (value &amp; eFSTControl) != 0 rather than with equality.
	/// </summary>
	[Guid("32B9F96C-629D-49DE-B2B5-FB44D79F3D85")]
	public enum esriFabricSnapType
	{
		eFSTNone = 0,
		eFSTSelf = 1,
		eFSTControl = 16,
		eFSTFeature = 256,
		eFSTControlAndFeature = 272,
		eFSTAll = 286331153
	}

	/// <summary>
	/// Each non-zero member is a distinct power of two, so selections combine with OR, e.g.
	/// esriMEParcelSelection | esriMEPointSelection = 6; esriMEEmpty is 0, the value with no bit
	/// set.
	/// </summary>
	[Guid("8B006E99-81C8-4BA0-A790-8189AFFE525C")]
	public enum esriMapEditType
	{
		esriMEEmpty = 0,
		esriMEMapExtent = 1,
		esriMEParcelSelection = 2,
		esriMEPointSelection = 4,
		esriMEPlanSelection = 8,
		esriMEPlanSelectionJoinedParcels = 16,
		esriMEPlanSelectionUnjoinedParcels = 32,
		esriMENeighborParcels = 64,
		esriMEFlexPointParcels = 128
	}

	/// <summary>
	/// esriEPTNotEditing and esriEPTNotEditingInConstructionEditMode both equal -1, so comparisons
	/// cannot tell them apart and Enum.GetName or ToString on -1 may yield either name; the first
	/// is hidden in the type library.
	/// </summary>
	[Guid("74631300-68F3-4316-8070-AE64034001B2")]
	public enum esriParcelEditMode
	{
		[TypeLibVar(TypeLibVarFlags.FHidden)]
		esriEPTNotEditing = -1,
		esriEPTNotEditingInConstructionEditMode = -1,
		esriEPTNewParcel = 0,
		esriEPTNewParcelSamePlan = 1,
		esriEPTNewParcelSamePlanGroup = 2,
		esriEPTEditParcel = 3,
		esriEPTNewConstructParcel = 4,
		esriEPTNewConstructParentParcel = 5
	}

	/// <summary>
	/// Implicit values 0 to 3; esriPJMFabricPointsFixed is 0 and therefore the default.
	/// </summary>
	[Guid("B4CFB915-4736-43A4-953A-01DE5D447D00")]
	public enum esriParcelJoinMode
	{
		esriPJMFabricPointsFixed,
		esriPJMJoiningPointsFixed,
		esriPJMFabricPointAtMidway,
		esriPJMJoiningPointsModified
	}

	/// <summary>
	/// Two members with implicit values 0 and 1.
	/// </summary>
	[Guid("D30C77C8-0347-4DAD-823B-5FA2CFB4B010")]
	public enum esriParcelTreeViewNodeType
	{
		eParcelTreeViewNodeJoined,
		eParcelTreeViewNodeUnjoined
	}

	/// <summary>
	/// Implicit values 0 to 3; esriPLCNone is 0 and so the default.
	/// </summary>
	[Guid("90E1E6FF-E651-43A5-B6BE-8AE275181162")]
	public enum esriPasteLineCoodinatesTypes
	{
		esriPLCNone,
		esriPLCKeepFirst,
		esriPLCKeepFirstIfVisible,
		esriPLCKeepAll
	}

	/// <summary>
	/// esriPDDAll is 0 and so the value of an unassigned field.
	/// </summary>
	[Guid("59B5C86C-A9BD-4FB9-8E4E-8FA398AD75F7")]
	public enum esriPlanDirectoryDisplayTypes
	{
		esriPDDAll,
		esriPDDInternal,
		esriPDDNonInternal
	}
}
