/*
 * Exposes a COM coclass of the cadastral editor extension to .NET: every method, property and
 * event here is extern and InternalCall, so the runtime forwards each call to the native COM
 * object created from the class's CLSID instead of running a managed body. Calls reach that object
 * through the many interfaces it implements, which cover extension startup and shutdown, stream
 * persistence, parcel and map edit sessions, undo and redo, selection, unit conversion, builds and
 * templates. Events flow the other way, from the native object to managed handlers, through the
 * connection points of the source interfaces listed on the class. The class declares no fields, so
 * any state lives in the native object and is shared by all these interfaces.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using ESRI.ArcGIS;

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// ComImport with this Guid makes new CadastralEditorExtensionClass() create the COM object
	/// registered under that CLSID, and creation throws a COMException if the class is not
	/// registered on the machine. ClassInterfaceType.None means no class interface is generated, so
	/// callers work through the implemented interfaces.
	/// </summary>
	[ComImport]
	[Guid("114D685F-99B7-4B63-B09F-6D1A41A4DDC1")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComSourceInterfaces("ESRI.ArcGIS.CadastralUI.ICadastralPacketEvents\0ESRI.ArcGIS.CadastralUI.IBuildEvents\0ESRI.ArcGIS.ArcMapUI.IDocumentEvents, ESRI.ArcGIS.ArcMapUI, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0ESRI.ArcGIS.Carto.IActiveViewEvents, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0ESRI.ArcGIS.Carto.IMapEvents, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0ESRI.ArcGIS.CadastralUI.IParcelEditEvents\0ESRI.ArcGIS.CadastralUI.ICadastralEditorEvents\0\0")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class CadastralEditorExtensionClass : CadastralEditorExtension, ESRI.ArcGIS.esriSystem.IExtension, ICadastralPacketEvents_Event, ESRI.ArcGIS.esriSystem.IPersistStream, IParcelEditManager, IParcelEditManager2, ICadastralEditorSettings, ICadastralEditorSettings2, ICadastralEditorSettings3, ICadastralExtensionManager, ICadastralExtensionManager2, ICadastralExtensionManager3, ICadastralPacketManager, ICadastralPlanManager, ICadastralParcelNamer, ESRI.ArcGIS.Cadastral.ICadastralImporterCallback, ICadastralEditor, ICadastralMapEdit, ICadastralMapEdit2, ICadastralUndoRedo, ESRI.ArcGIS.Display.IConnectionPointContainer, ICadastralSelection, ICadastralSelection2, ICadastralSelection3, IMetricUnitConverter, IMetricUnitConverterFlexPoints, IParcelEditBuild, ICadastralGeometryCache, ISurveyEditToolManager, ICadastralEditorSnapping, ICadastralObjectSetup, ICadastralTemplate, IBuildEvents_Event, IDocumentEvents_Event, IActiveViewEvents_Event, IMapEvents_Event, IParcelEditEvents_Event, ICadastralEditorEvents_Event
	{
		#region IExtension Implementation
		// The name comes back as a BSTR that the marshaler turns into a managed string. get_Name
		// is the public method form, while the explicit IExtension.Name property below is
		// reachable only through an IExtension reference.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public extern virtual string get_Name();
		extern string ESRI.ArcGIS.esriSystem.IExtension.Name { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
		// initializationData is marshaled as a VARIANT, so any boxed value or null can be passed.
		// Because it is marked In, changes the callee makes are not copied back, even though the
		// argument is passed by ref.
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Startup([In, MarshalAs(UnmanagedType.Struct)] ref object initializationData);
		// Under the standard IExtension contract this pairs with Startup, and the extension runs
		// between the two calls.
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Shutdown();
		#endregion

		#region IPersistStream Implementation
		// GetClassID, Load, Save and GetSizeMax follow the standard COM IPersistStream contract,
		// which lets a host write the object's state into a stream and read it back.
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void GetClassID(out Guid pClassID);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void IsDirty();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Load([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IStream pstm);
		// fClearDirty is a COM BOOL passed as an int: nonzero asks the object to clear its dirty
		// flag once the stream is written, and zero leaves the flag as it was.
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Save([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IStream pstm, [In] int fClearDirty);
		// Reports, as a 64-bit unsigned structure, an upper bound in bytes on what Save would
		// write, so a host can size a stream beforehand.
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void GetSizeMax(out ESRI.ArcGIS.esriSystem._ULARGE_INTEGER pcbSize);
		#endregion

		#region IParcelEditManager Implementation
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Refresh();
		// pPlanOrParcel is typed object and marshaled as IUnknown, so the signature accepts any
		// COM object and the esriParcelEditMode value travels with it.
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void StartParcelEdit([In] esriParcelEditMode eParcelPPType, [In, MarshalAs(UnmanagedType.IUnknown)] object pPlanOrParcel);
		// This overload and the next one both forward to native methods; the next one adds an
		// applyUI flag beside Save.
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void StopParcelEdit([In] bool Save);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void StopParcelEdit([In] bool Save, [In] bool applyUI);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void PartialRefresh();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void SetPacketModified([In] bool vbModified);
		#endregion

		#region ICadastralEditorSettings2 Implementation
		// These properties are explicit, so each one is reachable only through an
		// ICadastralEditorSettings2 reference. The ParcelMapSpaceEditing and MeasurementView
		// properties under ICadastralEditorSettings3 are separate declarations, each bound to its
		// own interface's accessor.
		extern esriCadastralEditMode ICadastralEditorSettings2.CadastralEditMode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
		extern bool ICadastralEditorSettings2.ParcelMapSpaceEditing { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
		extern bool ICadastralEditorSettings2.MeasurementView { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
		extern bool ICadastralEditorSettings2.EditingAutoZoom { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
		#endregion

		#region ICadastralEditorSettings3 Implementation
		// UnadjustedView and ParcelAdjustment appear only on ICadastralEditorSettings3, so code
		// holding an ICadastralEditorSettings2 reference cannot reach them.
		extern bool ICadastralEditorSettings3.ParcelMapSpaceEditing { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
		extern bool ICadastralEditorSettings3.MeasurementView { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
		extern bool ICadastralEditorSettings3.UnadjustedView { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
		extern ESRI.ArcGIS.GeoDatabaseExtensions.esriParcelAdjustmentType ICadastralEditorSettings3.ParcelAdjustment { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
		#endregion

		#region ICadastralExtensionManager3 Implementation
		// There is no setter, so through ICadastralExtensionManager3 PlanDirectory can only be
		// read, never replaced.
		extern IPlanDirectory ICadastralExtensionManager3.PlanDirectory { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
		#endregion

		#region ICadastralImporterCallback Implementation
		// Both importer-callback methods take an esriFabricImporterType, so a callback is read and
		// set for one importer type at a time.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.Cadastral.ICadastralRowWriteCallback GetImporterCallback([In] ESRI.ArcGIS.Cadastral.esriFabricImporterType eImporterCallback);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void SetImporterCallback([In] ESRI.ArcGIS.Cadastral.esriFabricImporterType eImporterCallback, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Cadastral.ICadastralRowWriteCallback pCallback);
		#endregion

		#region ICadastralEditor Implementation
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void StartEditingFabric();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void StopEditingFabric([In] bool Save);
		#endregion

		#region ICadastralMapEdit Implementation
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void BlockUndoRedoStack([In] bool block);
		// Name crosses as a BSTR that the marshaler allocates for the duration of the call.
		// renderEditParcelsInForeground is a plain flag passed alongside the edit source.
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void StartMapEdit([In] esriMapEditType mapEditSource, [In, MarshalAs(UnmanagedType.BStr)] string Name, [In] bool renderEditParcelsInForeground);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void StopMapEdit([In] bool Save);
		// pEditJob is In and Out: the caller's string goes in as a BSTR, and whatever the native
		// side leaves there is copied back into the same variable, alongside the returned parcel
		// enumeration.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.GeoSurvey.IEnumGSParcels CreateMapEditJob([In] esriMapEditType mapEditSource, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoDatabaseExtensions.ICadastralFabric pCF, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pEditJob);
		#endregion

		#region ICadastralUndoRedo Implementation
		// StartUndoRedoSession takes a session name, and WriteUndoRedoSession takes the
		// createUndoRedoObject flag; neither returns a value.
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void StartUndoRedoSession([In, MarshalAs(UnmanagedType.BStr)] string undoRedoName);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void WriteUndoRedoSession([In] bool createUndoRedoObject);
		#endregion

		#region IConnectionPointContainer Implementation
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void EnumConnectionPoints([MarshalAs(UnmanagedType.Interface)] out ESRI.ArcGIS.Display.IEnumConnectionPoints ppEnum);
		// This is the standard COM IConnectionPointContainer lookup: riid carries the IID of a
		// source interface and ppCP receives its connection point. These methods are not
		// PreserveSig, so a failing HRESULT, such as one for an unsupported IID, surfaces as an
		// exception.
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void FindConnectionPoint([In] ref Guid riid, [MarshalAs(UnmanagedType.Interface)] out ESRI.ArcGIS.Display.IConnectionPoint ppCP);
		#endregion

		#region ICadastralSelection3 Implementation
		// The point selection travels as an ILongArray interface and can be read or written only
		// through an ICadastralSelection3 reference.
		extern ESRI.ArcGIS.esriSystem.ILongArray ICadastralSelection3.PointSelection { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.Carto.ILayer GetSelectedParcelLayer([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSParcel pParcel);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual bool InvalidSelection();
		#endregion

		#region IMetricUnitConverterFlexPoints Implementation
		// isReversed and pStartPointOverride are plain inputs passed beside the line and its
		// points, and the curve comes back as an ICurve interface made on the native side.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.Geometry.ICurve GetSurveyedLine([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pGSLine, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.ICadastralPoints pCadaPoints, [In] bool isReversed, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IPoint pStartPointOverride);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.Geometry.ICurve GetLine([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pGSLine, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.ICadastralPoints pCadaPoints);
		// The results come back only through the In/Out ref doubles: the caller's values go in and
		// the native values are copied back into the same variables.
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void GetLineCoordinates([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pGSLine, [In] esriCadastralPointType ePointType, [In, Out] ref double pX, [In, Out] ref double pY);
		// pGSPoint is typed object and marshaled as IUnknown, so any COM object compiles here.
		// GetPointCoordinates below takes its point in the same way.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.Geometry.IPoint GetPoint([In, MarshalAs(UnmanagedType.IUnknown)] object pGSPoint);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.GeoSurvey.IGSPoint SetGSPoint([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IPoint pPoint);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.GeoSurvey.IGSControlPoint SetGSControlPoint([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IPoint pPoint);
		// This returns nothing, so X, Y and Z reach the caller only through the three ref doubles,
		// which must be assigned before the call.
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void GetPointCoordinates([In, MarshalAs(UnmanagedType.IUnknown)] object pGSPoint, [In, Out] ref double pX, [In, Out] ref double pY, [In, Out] ref double pZ);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.GeoSurvey.IGSPoint SetGSPointCoordinates([In] double X, [In] double Y, [In] double Z);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.GeoSurvey.IGSControlPoint SetGSControlPointCoordinates([In] double X, [In] double Y, [In] double Z);
		// X and Y are passed by value and the converted values come back through pX and pY.
		// eConversionType picks the conversion here, as it does for ConvertDistance and
		// ConvertEnvelope.
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void ConvertXY([In] esriCadastralUnitConversionType eConversionType, [In] double X, [In] double Y, [In, Out] ref double pX, [In, Out] ref double pY);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void ConvertDistance([In] esriCadastralUnitConversionType eConversionType, [In] double dist, [In, Out] ref double pDist);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.Geometry.IEnvelope ConvertEnvelope([In] esriCadastralUnitConversionType eConversionType, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IEnvelope pEnvelope);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void CacheFlexPoints([In] bool Cache);
		// This returns nothing, so any result is delivered through the caller-supplied
		// pParcelLines collection object. The two flags are plain inputs.
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void AddLineToSegmentCollection([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pLine, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.ICadastralPoints pCadastralPoints, [In] bool flexLinesInMeasurementMode, [In] bool mapUnits, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.ISegmentCollection pParcelLines);
		#endregion

		#region IParcelEditBuild Implementation
		// Build, Unbuild, SaveCurrentBuildMethod and ClearCache take no arguments and return
		// nothing, so their effects show only in the native object's state.
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Build();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Unbuild();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void SaveCurrentBuildMethod();
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void ClearCache();
		#endregion

		#region ISurveyEditToolManager Implementation
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void SelectSurveyEditTool();
		#endregion

		#region ICadastralObjectSetup Implementation
		// Each of these methods works on a caller-supplied IGSAttributes object, and
		// GetAttributeField also takes fieldName, passed as a BSTR.
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void AddExtendedAttributes([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSAttributes pGSAttributes);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void SetDefaultValues([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSAttributes pGSAttributes);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.Geodatabase.IField GetAttributeField([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSAttributes pGSAttributes, [In, MarshalAs(UnmanagedType.BStr)] string fieldName);
		#endregion

		#region ICadastralTemplate Implementation
		// Both template methods take the same pair of enums, a dialog kind and a fabric renderer
		// type, so a template is read and set for each such pair.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.Carto.IEditTemplate GetDefaultTemplate([In] esriCadastralTemplateDialog dialogTemplate, [In] ESRI.ArcGIS.Carto.esriCadastralFabricRenderer type);
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void SetDefaultTemplate([In] esriCadastralTemplateDialog dialogTemplate, [In] ESRI.ArcGIS.Carto.esriCadastralFabricRenderer type, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Carto.IEditTemplate pTemplate);
		#endregion

		#region Source interface events
		// The runtime supplies the add and remove accessors of each extern event. Adding a handler
		// connects a sink to the matching source interface's connection point, removing it
		// disconnects the sink, and handlers run when the native object fires the event.
		public virtual extern event ICadastralPacketEvents_PacketOpenedEventHandler PacketOpened;
		public virtual extern event ICadastralPacketEvents_BeforePacketCloseEventHandler BeforePacketClose;
		public virtual extern event ICadastralPacketEvents_AfterPacketCloseEventHandler AfterPacketClose;
		public virtual extern event ICadastralPacketEvents_ParcelSelectionChangedEventHandler ParcelSelectionChanged;
		public virtual extern event ICadastralPacketEvents_PlanSelectionChangedEventHandler PlanSelectionChanged;
		public virtual extern event IBuildEvents_OnCurrentMethodChangedEventHandler OnCurrentMethodChanged;
		public virtual extern event IDocumentEvents_ActiveViewChangedEventHandler ActiveViewChanged;
		public virtual extern event IDocumentEvents_MapsChangedEventHandler MapsChanged;
		public virtual extern event IDocumentEvents_OnContextMenuEventHandler OnContextMenu;
		public virtual extern event IDocumentEvents_NewDocumentEventHandler NewDocument;
		public virtual extern event IDocumentEvents_OpenDocumentEventHandler OpenDocument;
		public virtual extern event IDocumentEvents_BeforeCloseDocumentEventHandler BeforeCloseDocument;
		public virtual extern event IDocumentEvents_CloseDocumentEventHandler CloseDocument;
		public virtual extern event IActiveViewEvents_AfterDrawEventHandler AfterDraw;
		public virtual extern event IActiveViewEvents_ContentsChangedEventHandler ContentsChanged;
		public virtual extern event IActiveViewEvents_ContentsClearedEventHandler ContentsCleared;
		public virtual extern event IActiveViewEvents_FocusMapChangedEventHandler FocusMapChanged;
		public virtual extern event IActiveViewEvents_SelectionChangedEventHandler SelectionChanged;
		public virtual extern event IActiveViewEvents_SpatialReferenceChangedEventHandler SpatialReferenceChanged;
		public virtual extern event IMapEvents_FeatureClassChangedEventHandler FeatureClassChanged;
		public virtual extern event IMapEvents_VersionChangedEventHandler VersionChanged;
		public virtual extern event IParcelEditEvents_OnStartParcelEditingEventHandler OnStartParcelEditing;
		public virtual extern event IParcelEditEvents_OnBeforeStopParcelEditingEventHandler OnBeforeStopParcelEditing;
		public virtual extern event IParcelEditEvents_OnAfterStopParcelEditingEventHandler OnAfterStopParcelEditing;
		public virtual extern event IParcelEditEvents_OnBeforeSwitchParcelEditModeEventHandler OnBeforeSwitchParcelEditMode;
		public virtual extern event IParcelEditEvents_OnAfterSwitchParcelEditModeEventHandler OnAfterSwitchParcelEditMode;
		public virtual extern event IParcelEditEvents_OnGridCellEditEventHandler OnGridCellEdit;
		public virtual extern event ICadastralEditorEvents_OnFabricLayerChangedEventHandler OnFabricLayerChanged;
		public virtual extern event ICadastralEditorEvents_OnJobChangedEventHandler OnJobChanged;
		public virtual extern event ICadastralEditorEvents_OnStartEditingFabricEventHandler OnStartEditingFabric;
		public virtual extern event ICadastralEditorEvents_OnBeforeStopEditingFabricEventHandler OnBeforeStopEditingFabric;
		public virtual extern event ICadastralEditorEvents_OnAfterStopEditingFabricEventHandler OnAfterStopEditingFabric;
		#endregion
	}
}
