/*
 * Wraps a native COM class as a creatable .NET class: every member is an extern internal call, so
 * each method call or property access is forwarded by the runtime to the native object, and none
 * of it runs as managed code. All state lives in that native object, because the class declares no
 * fields. Several members are declared more than once: once as a public virtual member and again
 * as explicit implementations for IConditionalAction2 and IConditionalAction4. Which of these
 * declarations a call is bound to depends on the reference type the caller holds. Marshaling
 * attributes on each parameter and return value decide how strings, interface pointers and
 * variants cross into native code.
 */
namespace ESRI.ArcGIS.TrackingAnalystUI
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid makes the runtime activate the registered COM class rather than
    /// build a managed object. ClassInterfaceType.None means no class interface is generated for
    /// COM clients, so they reach the object only through the interfaces listed below. FCanCreate
    /// marks the class as creatable in the type library.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("6BF30167-195C-4E8A-A2C8-5C217794EA9A"), ClassInterface(ClassInterfaceType.None)]
    public class VisualBasicActionClass : VisualBasicAction, ESRI.ArcGIS.TrackingAnalyst.IVisualBasicAction, ESRI.ArcGIS.esriSystem.ISupportErrorInfo, ESRI.ArcGIS.Carto.IAction, ESRI.ArcGIS.TrackingAnalyst.IActionEdit, ESRI.ArcGIS.Carto.ILayerAction, ESRI.ArcGIS.TrackingAnalyst.IServAction, ESRI.ArcGIS.Carto.IConditionalAction, ESRI.ArcGIS.Carto.IConditionalAction2, ESRI.ArcGIS.Carto.IConditionalAction4, ESRI.ArcGIS.esriSystem.IClone, ESRI.ArcGIS.TrackingAnalyst.IActionUpdate, ESRI.ArcGIS.TrackingAnalyst.IActionHelper, ESRI.ArcGIS.TrackingAnalyst.IActionSetup, ESRI.ArcGIS.Carto.IActionState, ESRI.ArcGIS.TrackingAnalyst.IActionEvaluate, ESRI.ArcGIS.esriSystem.IPersist, ESRI.ArcGIS.esriSystem.IPersistStream, ESRI.ArcGIS.esriSystem.IDocumentVersionSupportGEN
    {
        /// <summary>
        /// The source is marshaled as an IClone interface pointer, so it must be a COM-callable
        /// object that implements IClone. What is taken from it is decided inside the native
        /// object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Assign([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IClone src);
        /// <summary>
        /// Takes no arguments and returns nothing. Its whole effect lies in the native object's
        /// state.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ClearCounts();
        /// <summary>
        /// The result is marshaled as a VARIANT and arrives as a plain object, so callers check its
        /// runtime type before casting. It takes the same esriArcGISVersion argument as
        /// IsSupportedAtVersion.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ConvertToSupportedObject([In] ESRI.ArcGIS.esriSystem.esriArcGISVersion docVersion);
        /// <summary>
        /// The result is typed only as IClone, so a caller that needs other members casts it, which
        /// queries the native object for that interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ESRI.ArcGIS.esriSystem.IClone Clone();
        /// <summary>
        /// Takes no arguments and returns nothing, so its outcome can only be seen through the
        /// object's other members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void DefaultAction();
        /// <summary>
        /// The parent window is passed as a plain 32-bit int rather than an IntPtr, so callers
        /// convert their handle to int first. The object set goes across as an ISet interface
        /// pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Edit([In] int hParentWindowHandle, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.ISet piObjectSet);
        /// <summary>
        /// piObject is marshaled as IUnknown, so any COM object can be passed without first casting
        /// it to a specific interface. pvarReturnedObjects is an in/out VARIANT passed by ref:
        /// whatever it holds is sent in, the native side may replace it, and callers read it again
        /// after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Evaluate([In, MarshalAs(UnmanagedType.IUnknown)] object piObject, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object pvarReturnedObjects);
        /// <summary>
        /// This public GetClassID serves every interface that declares GetClassID except
        /// IPersistStream. IPersistStream gets its own explicit slot below, so both routes reach
        /// the native object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetClassID(out Guid pClassID);
        /// <summary>
        /// An explicit implementation, reached only through an IPersistStream reference. It is
        /// needed because that interop interface declares GetClassID itself.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.esriSystem.IPersistStream.GetClassID(out Guid pClassID);
        /// <summary>
        /// The size comes back in the esriSystem _ULARGE_INTEGER struct through an out parameter,
        /// not as a return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetSizeMax(out ESRI.ArcGIS.esriSystem._ULARGE_INTEGER pcbSize);
        /// <summary>
        /// A property that takes an argument (lControlID) cannot be declared as a C# property here,
        /// so it appears as a plain get_ method that callers invoke directly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int get_HelpContextID([In] int lControlID);
        /// <summary>
        /// Both strings are marshaled as BSTRs, and the version is sent as a double.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Initialize([In, MarshalAs(UnmanagedType.BStr)] string bstrDeveloperName, [In, MarshalAs(UnmanagedType.BStr)] string bstrTypeDescription, [In] double dVersion);
        /// <summary>
        /// riid is passed by reference, so callers must supply a Guid variable rather than an
        /// expression.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void InterfaceSupportsErrorInfo([In] ref Guid riid);
        /// <summary>
        /// Declared with no return value, so any result is visible only as the success or failure
        /// of the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void IsDirty();
        /// <summary>
        /// IsEqual and IsIdentical both take the other object as an IClone interface pointer, so
        /// anything compared must implement IClone. How the two tests differ is decided natively.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool IsEqual([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IClone other);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool IsIdentical([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IClone other);
        /// <summary>
        /// Takes the same enum as ConvertToSupportedObject and returns a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool IsSupportedAtVersion([In] ESRI.ArcGIS.esriSystem.esriArcGISVersion docVersion);
        /// <summary>
        /// The stream type is the esriSystem IStream interop interface, not
        /// System.Runtime.InteropServices.ComTypes.IStream. Streams from the framework interop
        /// namespace do not fit this parameter without an adapter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Load([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IStream pstm);

        /// <summary>
        /// The setter is declared before the getter. Accessor order in C# source has no effect on
        /// behavior.
        /// </summary>
        public virtual extern ESRI.ArcGIS.Carto.ILocationTrigger LocationTrigger { [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// The name is exchanged as an esriSystem IName interface pointer. An explicit
        /// IConditionalAction4 version further down has its own slot.
        /// </summary>
        public virtual extern ESRI.ArcGIS.esriSystem.IName PolygonSourceName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        /// bResult is a raw 32-bit int rather than a bool, so callers pass a number. The
        /// returned-objects VARIANT is in/out by ref, just as in Evaluate.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void PerformFeatureAction([In] int bResult, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IFeature piFeature, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object pvarReturnedObjects);
        /// <summary>
        /// Has the same shape as PerformFeatureAction, except the subject is an IDataMessage
        /// instead of an IFeature.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void PerformMessageAction([In] int bResult, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoDatabaseExtensions.IDataMessage piMessage, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object pvarReturnedObjects);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ResetToDefaultState();
        /// <summary>
        /// fClearDirty is a raw int rather than a bool, and the stream is the esriSystem IStream
        /// used by Load.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Save([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IStream pstm, [In] int fClearDirty);
        /// <summary>
        /// Takes the configuration source as an IDatasetDef interface pointer. SetFromLayer is the
        /// alternative that takes an IFeatureLayer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetFromDataDefinition([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.TrackingAnalyst.IDatasetDef piDataDef);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetFromLayer([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Carto.IFeatureLayer piLayer);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Update();

        /// <summary>
        /// The column list is marshaled as a VARIANT, so callers cast the object they get back.
        /// IConditionalAction2 and IConditionalAction4 each declare their own explicit ColumnList
        /// below.
        /// </summary>
        public virtual extern object ColumnList { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }

        public virtual extern string DatasetDefinitionID { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        public virtual extern string DatasetDefinitionName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        public virtual extern ESRI.ArcGIS.Geometry.esriGeometryType GeometryColumnType { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Read-only: there is no setter, so the value can only be read, never assigned from
        /// managed code.
        /// </summary>
        public virtual extern string HelpFile { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        public virtual extern ESRI.ArcGIS.Carto.enumActionCategory ActionCategory { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        public virtual extern ESRI.ArcGIS.Geodatabase.esriSpatialRelEnum LocationTriggerType { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// EvaluationCount, FilteredCount, ModifiedCount, ProcessedCount and StopProcessingCount
        /// are read-only ints, so they can only be observed through this class.
        /// </summary>
        public virtual extern int EvaluationCount { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern int EventIdColumnNumber { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        public virtual extern bool FavorQuery { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        public virtual extern int FilteredCount { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern int GeometryColumnNumber { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Both accessors cross into native code, so reading the value right after setting it
        /// returns whatever the native object stored.
        /// </summary>
        public virtual extern bool IsEnabled { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        public virtual extern string Label { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// Typed as the general ILayer, whereas SetFromLayer takes the narrower IFeatureLayer.
        /// </summary>
        public virtual extern ESRI.ArcGIS.Carto.ILayer Layer { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        public virtual extern string LocationTriggerName { [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        public virtual extern int ModifiedCount { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern bool NegateLocationTrigger { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// PolygonSource is a BSTR string, while PolygonSourceName above carries an IName interface
        /// pointer. Both go to native code separately.
        /// </summary>
        public virtual extern string PolygonSource { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        public virtual extern int ProcessedCount { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern string QueryString { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// Write-only: there is no getter, so managed code cannot read this flag back through this
        /// class.
        /// </summary>
        public virtual extern bool ReadOnly { [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// An explicit implementation, reached only through an IConditionalAction2 reference. Calls
        /// made on the class itself go to the public NegateLocationTrigger instead.
        /// </summary>
        extern bool ESRI.ArcGIS.Carto.IConditionalAction2.NegateLocationTrigger { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// The IConditionalAction2 copy of ColumnList is marshaled the same way as the public one
        /// but uses its own slot.
        /// </summary>
        extern object ESRI.ArcGIS.Carto.IConditionalAction2.ColumnList { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }

        /// <summary>
        /// SpatialReference is exchanged as a BSTR string here, not as a geometry spatial reference
        /// object.
        /// </summary>
        public virtual extern string SpatialReference { [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        extern string ESRI.ArcGIS.Carto.IConditionalAction2.SpatialReference { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// A read-write flag, unlike ContinueProcessing below, which has only a getter.
        /// </summary>
        public virtual extern bool StopProcessing { [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern int StopProcessingCount { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Geometry is exchanged as an IGeometry interface pointer. Explicit versions for
        /// IConditionalAction2 and IConditionalAction4 each add their own slot.
        /// </summary>
        public virtual extern ESRI.ArcGIS.Geometry.IGeometry TestGeometry { [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        extern ESRI.ArcGIS.Geometry.IGeometry ESRI.ArcGIS.Carto.IConditionalAction2.TestGeometry { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        public virtual extern int TrackIdColumnNumber { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        extern string ESRI.ArcGIS.Carto.IConditionalAction2.LocationTriggerName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// Has only a getter, like its explicit IConditionalAction2 and IConditionalAction4
        /// versions, so the name cannot be assigned through any of the three.
        /// </summary>
        public virtual extern string TriggerLayerName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        extern string ESRI.ArcGIS.Carto.IConditionalAction2.TriggerLayerName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// Read-write, typed as ILayer, while TriggerLayerName beside it can only be read.
        /// </summary>
        public virtual extern ESRI.ArcGIS.Carto.ILayer TriggerLayer { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        extern object ESRI.ArcGIS.Carto.IConditionalAction4.ColumnList { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }

        /// <summary>
        /// Accepts enumTriggerType values. IConditionalAction2 and IConditionalAction4 each get an
        /// explicit copy.
        /// </summary>
        public virtual extern ESRI.ArcGIS.Carto.enumTriggerType TriggerType { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        extern ESRI.ArcGIS.Carto.enumTriggerType ESRI.ArcGIS.Carto.IConditionalAction4.TriggerType { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        extern ESRI.ArcGIS.Geodatabase.esriSpatialRelEnum ESRI.ArcGIS.Carto.IConditionalAction4.LocationTriggerType { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        extern string ESRI.ArcGIS.Carto.IConditionalAction4.QueryString { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        extern ESRI.ArcGIS.Carto.ILayer ESRI.ArcGIS.Carto.IConditionalAction4.TriggerLayer { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        /// A read-only BSTR returned from the native object.
        /// </summary>
        public virtual extern string ActionSpecificRuleText { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// A read-only double with no setter, so it cannot be changed through this class.
        /// </summary>
        public virtual extern double Version { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// A read-write BSTR string, unlike Name below, which can only be read.
        /// </summary>
        public virtual extern string Alias { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        public virtual extern bool ContinueProcessing { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern string Name { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        public virtual extern string RulesDescription { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// Returned as a raw unsigned 32-bit number with no conversion, so turning it into
        /// something usable is up to the caller.
        /// </summary>
        public virtual extern uint PreviewImage { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        public virtual extern string Type { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// VBMacroName, VBModuleName and VBProjectName are read-write BSTR strings, each marshaled
        /// separately.
        /// </summary>
        public virtual extern string VBMacroName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        public virtual extern string VBModuleName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        public virtual extern string VBProjectName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// The IConditionalAction4 version of NegateLocationTrigger. It is separate from both the
        /// public property and the IConditionalAction2 version.
        /// </summary>
        extern bool ESRI.ArcGIS.Carto.IConditionalAction4.NegateLocationTrigger { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Reached only through an IConditionalAction4 reference. The public PolygonSourceName
        /// serves calls made on the class itself.
        /// </summary>
        extern ESRI.ArcGIS.esriSystem.IName ESRI.ArcGIS.Carto.IConditionalAction4.PolygonSourceName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        extern string ESRI.ArcGIS.Carto.IConditionalAction4.TriggerLayerName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        extern string ESRI.ArcGIS.Carto.IConditionalAction4.LocationTriggerName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        extern ESRI.ArcGIS.Geometry.IGeometry ESRI.ArcGIS.Carto.IConditionalAction4.TestGeometry { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        extern string ESRI.ArcGIS.Carto.IConditionalAction4.SpatialReference { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// The IConditionalAction2 versions of TriggerType, LocationTriggerType, QueryString and
        /// TriggerLayer follow. Each mirrors a public member but takes its own slot.
        /// </summary>
        extern ESRI.ArcGIS.Carto.enumTriggerType ESRI.ArcGIS.Carto.IConditionalAction2.TriggerType { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        extern ESRI.ArcGIS.Geodatabase.esriSpatialRelEnum ESRI.ArcGIS.Carto.IConditionalAction2.LocationTriggerType { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        extern string ESRI.ArcGIS.Carto.IConditionalAction2.QueryString { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// Reached only through an IConditionalAction2 reference. The public TriggerLayer and the
        /// IConditionalAction4 version are separate entries.
        /// </summary>
        extern ESRI.ArcGIS.Carto.ILayer ESRI.ArcGIS.Carto.IConditionalAction2.TriggerLayer { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
    }
}
