/*
 * Exposes a native COM coclass to .NET so that managed code can create it and drive it through the
 * interfaces it lists. The type is named HighlightSuppressionAction, and its members cover
 * actions, layers, conditions, cloning and editing. No member has a managed body: each one is
 * extern with InternalCall, so the runtime forwards every call through COM interop to the native
 * object identified by the Guid. All state (settings, layers, counters, symbol) therefore lives in
 * that native object, and reading a value back goes to it rather than to any managed field.
 * Strings cross as BSTRs, object-typed values as VARIANTs, and interface-typed values as COM
 * interface pointers.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace ESRI.ArcGIS.TrackingAnalystUI
{
  /// <summary>
  /// TypeLibType(2) is TypeLibTypeFlags.FCanCreate, which marks the coclass as creatable. Together
  /// with ComImport and the Guid, this means `new HighlightSuppressionActionClass()` has the
  /// runtime activate the native COM object instead of running managed constructor code.
  /// ClassInterfaceType.None means no class interface is generated, so non-.NET callers reach the
  /// object only through the interfaces listed on the class.
  /// </summary>
  [TypeLibType(2)]
  [ClassInterface(ClassInterfaceType.None)]
  [Guid("322415E4-35D3-4813-9D7D-DFAF7D453DF6")]
  [ComImport]
  public class HighlightSuppressionActionClass : ESRI.ArcGIS.TrackingAnalyst.IHighlightSuppressionAction, ESRI.ArcGIS.TrackingAnalystUI.HighlightSuppressionAction, ESRI.ArcGIS.TrackingAnalyst.IAction, ESRI.ArcGIS.TrackingAnalyst.IActionEdit, ESRI.ArcGIS.TrackingAnalyst.ILayerAction, ESRI.ArcGIS.TrackingAnalyst.IServAction, ESRI.ArcGIS.TrackingAnalyst.IConditionalAction, ESRI.ArcGIS.TrackingAnalyst.IConditionalAction2, ESRI.ArcGIS.TrackingAnalyst.IConditionalAction4, ESRI.ArcGIS.esriSystem.IClone, ESRI.ArcGIS.TrackingAnalyst.IActionUpdate, ESRI.ArcGIS.TrackingAnalyst.IActionHelper
  {
    /// <summary>
    /// The get_/set_ pairs from here on are interface property accessors written as plain methods.
    /// A value written through a setter is held by the native object and comes back from there
    /// through the matching getter, because this class declares no fields of its own.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern ESRI.ArcGIS.TrackingAnalyst.enumHighlightSuppression get_ActionType();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_ActionType([In] ESRI.ArcGIS.TrackingAnalyst.enumHighlightSuppression pVal);
    /// <summary>
    /// The symbol is passed as a COM interface pointer, so any object the interop layer can expose
    /// as ISymbol is accepted by set_HighlightSymbol. The wrapper itself does no type or null
    /// check.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern ESRI.ArcGIS.Display.ISymbol get_HighlightSymbol();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_HighlightSymbol([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Display.ISymbol pVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool IsSuppression();
    /// <summary>
    /// The object ID is passed as a 32-bit int, and the answer comes entirely from the native
    /// object; there is no managed lookup.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool ContainsFeature([In] int OID);
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void ClearObjectArray();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern double get_Version();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_Name();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_RulesDescription();
    /// <summary>
    /// ContinueProcessing has only a getter, while StopProcessing further down has both a setter
    /// and a getter. The two flags are separate members and are not linked by any managed code
    /// here.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool get_ContinueProcessing();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_Alias();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_Alias([In] [MarshalAs(UnmanagedType.BStr)] string pbstrAlias);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_Label();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_Label([In] [MarshalAs(UnmanagedType.BStr)] string pbstrLabel);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_Type();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool get_IsEnabled();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_IsEnabled([In] bool pbvarIsEnabled);
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_StopProcessing([In] bool pbvarStopProcessing);
    /// <summary>
    /// piObject is marshalled as IUnknown, so the managed signature does not restrict its type.
    /// pvarReturnedObjects is an in/out VARIANT: the caller's value is sent in, and whatever the
    /// native call writes replaces it on return. Callers must therefore pass a variable and should
    /// not count on its old value surviving.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void Evaluate([In] [MarshalAs(UnmanagedType.IUnknown)] object piObject, [In] [Out] [MarshalAs(UnmanagedType.Struct)] ref object pvarReturnedObjects);
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool get_StopProcessing();
    /// <summary>
    /// None of these counters has a setter in this wrapper. They can only be read, and the only
    /// member offered for resetting them is ClearCounts.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern int get_EvaluationCount();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern int get_StopProcessingCount();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern int get_FilteredCount();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern int get_ModifiedCount();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern int get_ProcessedCount();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void ClearCounts();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern ESRI.ArcGIS.TrackingAnalyst.enumActionCategory get_ActionCategory();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_ActionCategory([In] ESRI.ArcGIS.TrackingAnalyst.enumActionCategory pVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void DefaultAction();
    /// <summary>
    /// The parent window handle crosses as a 32-bit int, and the object set as an ISet interface
    /// pointer. Nothing in the managed layer validates either value.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void Edit([In] int hParentWindowHandle, [In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.ISet piObjectSet);
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern uint get_PreviewImage();
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_HelpFile();
    /// <summary>
    /// The control ID goes in and the help context ID comes back, both as 32-bit ints, with no
    /// managed mapping between them.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern int get_HelpContextID([In] int lControlID);
    /// <summary>
    /// This property is write-only in this class, because no get_ReadOnly is declared.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_ReadOnly([In] bool p0);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern ESRI.ArcGIS.Carto.ILayer get_Layer();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_Layer([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Carto.ILayer pVal);
    /// <summary>
    /// The column-number accessors take and return plain ints with no managed range check. A
    /// negative or out-of-range number reaches the native object exactly as given.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern int get_EventIdColumnNumber();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_EventIdColumnNumber([In] int iVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_DatasetDefinitionName();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_DatasetDefinitionName([In] [MarshalAs(UnmanagedType.BStr)] string bstrDatasetDefName);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_DatasetDefinitionID();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_DatasetDefinitionID([In] [MarshalAs(UnmanagedType.BStr)] string bstrDatasetDefID);
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern int get_GeometryColumnNumber();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_GeometryColumnNumber([In] int iVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern int get_TrackIdColumnNumber();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_TrackIdColumnNumber([In] int iVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern ESRI.ArcGIS.Geometry.esriGeometryType get_GeometryColumnType();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_GeometryColumnType([In] ESRI.ArcGIS.Geometry.esriGeometryType iVal);
    /// <summary>
    /// These trigger and query accessors are the public method forms. The same names reappear below
    /// as explicit IConditionalAction2 and IConditionalAction4 properties, which are reached only
    /// through a cast to those interfaces.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern ESRI.ArcGIS.TrackingAnalyst.enumTriggerType get_TriggerType();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_TriggerType([In] ESRI.ArcGIS.TrackingAnalyst.enumTriggerType pVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern ESRI.ArcGIS.Geodatabase.esriSpatialRelEnum get_LocationTriggerType();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_LocationTriggerType([In] ESRI.ArcGIS.Geodatabase.esriSpatialRelEnum pVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_QueryString();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_QueryString([In] [MarshalAs(UnmanagedType.BStr)] string pVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern ESRI.ArcGIS.Carto.ILayer get_TriggerLayer();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_TriggerLayer([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Carto.ILayer pVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool get_NegateLocationTrigger();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_NegateLocationTrigger([In] bool pVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_PolygonSource();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_PolygonSource([In] [MarshalAs(UnmanagedType.BStr)] string pVal);
    /// <summary>
    /// ColumnList is passed as a VARIANT (UnmanagedType.Struct), so any object the marshaller can
    /// turn into a VARIANT, such as an array, can be set. Its shape is not checked on the managed
    /// side.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    public virtual extern object get_ColumnList();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_ColumnList([In] [MarshalAs(UnmanagedType.Struct)] object pVal);
    /// <summary>
    /// TriggerLayerName has only a getter, both here and in both explicit property blocks below, so
    /// it cannot be written through this class.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_TriggerLayerName();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_LocationTriggerName([In] [MarshalAs(UnmanagedType.BStr)] string pVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_LocationTriggerName();
    /// <summary>
    /// The test geometry crosses as an IGeometry interface pointer, and set_TestGeometry is
    /// declared before its getter.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_TestGeometry([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IGeometry ppiTestGeometry);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern ESRI.ArcGIS.Geometry.IGeometry get_TestGeometry();
    /// <summary>
    /// SpatialReference is carried as a BSTR string, not as a spatial-reference object.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_SpatialReference([In] [MarshalAs(UnmanagedType.BStr)] string pVal);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_SpatialReference();
    /// <summary>
    /// This is an explicit interface implementation, so it is reachable only through an
    /// IConditionalAction2 reference. Code that holds the class type uses
    /// get_TriggerType/set_TriggerType instead. Each accessor is its own InternalCall, so reads and
    /// writes go to native code separately.
    /// </summary>
    extern ESRI.ArcGIS.TrackingAnalyst.enumTriggerType ESRI.ArcGIS.TrackingAnalyst.IConditionalAction2.TriggerType
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      set;
    }
    extern ESRI.ArcGIS.Geodatabase.esriSpatialRelEnum ESRI.ArcGIS.TrackingAnalyst.IConditionalAction2.LocationTriggerType
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      set;
    }
    extern string ESRI.ArcGIS.TrackingAnalyst.IConditionalAction2.QueryString
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.BStr)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      [param: MarshalAs(UnmanagedType.BStr)]
      set;
    }
    extern ESRI.ArcGIS.Carto.ILayer ESRI.ArcGIS.TrackingAnalyst.IConditionalAction2.TriggerLayer
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.Interface)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      [param: MarshalAs(UnmanagedType.Interface)]
      set;
    }
    extern bool ESRI.ArcGIS.TrackingAnalyst.IConditionalAction2.NegateLocationTrigger
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      set;
    }
    /// <summary>
    /// PolygonSourceName is an IName interface pointer and is distinct from the string
    /// PolygonSource accessors above. For IConditionalAction2 it is exposed only through these
    /// public methods, not through an explicit property.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern ESRI.ArcGIS.esriSystem.IName get_PolygonSourceName();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_PolygonSourceName([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IName ppiSourceName);
    /// <summary>
    /// This is the IConditionalAction2 view of ColumnList, with the same VARIANT marshalling as
    /// get_ColumnList/set_ColumnList.
    /// </summary>
    extern object ESRI.ArcGIS.TrackingAnalyst.IConditionalAction2.ColumnList
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.Struct)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      [param: MarshalAs(UnmanagedType.Struct)]
      set;
    }
    extern string ESRI.ArcGIS.TrackingAnalyst.IConditionalAction2.TriggerLayerName
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.BStr)]
      get;
    }
    /// <summary>
    /// LocationTriggerName is read-write here, unlike TriggerLayerName just above, which has no
    /// setter.
    /// </summary>
    extern string ESRI.ArcGIS.TrackingAnalyst.IConditionalAction2.LocationTriggerName
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.BStr)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      [param: MarshalAs(UnmanagedType.BStr)]
      set;
    }
    extern ESRI.ArcGIS.Geometry.IGeometry ESRI.ArcGIS.TrackingAnalyst.IConditionalAction2.TestGeometry
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.Interface)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      [param: MarshalAs(UnmanagedType.Interface)]
      set;
    }
    extern string ESRI.ArcGIS.TrackingAnalyst.IConditionalAction2.SpatialReference
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.BStr)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      [param: MarshalAs(UnmanagedType.BStr)]
      set;
    }
    /// <summary>
    /// IConditionalAction4 declares the same property names as IConditionalAction2, so each one
    /// needs its own explicit implementation block. A cast to either interface reaches the same
    /// native object.
    /// </summary>
    extern ESRI.ArcGIS.TrackingAnalyst.enumTriggerType ESRI.ArcGIS.TrackingAnalyst.IConditionalAction4.TriggerType
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      set;
    }
    extern ESRI.ArcGIS.Geodatabase.esriSpatialRelEnum ESRI.ArcGIS.TrackingAnalyst.IConditionalAction4.LocationTriggerType
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      set;
    }
    extern string ESRI.ArcGIS.TrackingAnalyst.IConditionalAction4.QueryString
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.BStr)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      [param: MarshalAs(UnmanagedType.BStr)]
      set;
    }
    extern ESRI.ArcGIS.Carto.ILayer ESRI.ArcGIS.TrackingAnalyst.IConditionalAction4.TriggerLayer
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.Interface)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      [param: MarshalAs(UnmanagedType.Interface)]
      set;
    }
    extern bool ESRI.ArcGIS.TrackingAnalyst.IConditionalAction4.NegateLocationTrigger
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      set;
    }
    /// <summary>
    /// Unlike the IConditionalAction2 case, PolygonSourceName is an explicit property on
    /// IConditionalAction4, alongside the public get_/set_PolygonSourceName methods.
    /// </summary>
    extern ESRI.ArcGIS.esriSystem.IName ESRI.ArcGIS.TrackingAnalyst.IConditionalAction4.PolygonSourceName
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.Interface)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      [param: MarshalAs(UnmanagedType.Interface)]
      set;
    }
    extern object ESRI.ArcGIS.TrackingAnalyst.IConditionalAction4.ColumnList
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.Struct)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      [param: MarshalAs(UnmanagedType.Struct)]
      set;
    }
    extern string ESRI.ArcGIS.TrackingAnalyst.IConditionalAction4.TriggerLayerName
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.BStr)]
      get;
    }
    extern string ESRI.ArcGIS.TrackingAnalyst.IConditionalAction4.LocationTriggerName
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.BStr)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      [param: MarshalAs(UnmanagedType.BStr)]
      set;
    }
    extern ESRI.ArcGIS.Geometry.IGeometry ESRI.ArcGIS.TrackingAnalyst.IConditionalAction4.TestGeometry
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.Interface)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      [param: MarshalAs(UnmanagedType.Interface)]
      set;
    }
    extern string ESRI.ArcGIS.TrackingAnalyst.IConditionalAction4.SpatialReference
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.BStr)]
      get;
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In]
      [param: MarshalAs(UnmanagedType.BStr)]
      set;
    }
    /// <summary>
    /// FavorQuery is a plain bool setting stored natively. No managed code here relates it to
    /// QueryString or to the location trigger.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool get_FavorQuery();
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_FavorQuery([In] bool pVal);
    /// <summary>
    /// The location trigger is passed as an ILocationTrigger interface pointer. Passing null sends
    /// a null interface pointer to the native side.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_LocationTrigger([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.TrackingAnalyst.ILocationTrigger ppLocationTrigger);
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern ESRI.ArcGIS.TrackingAnalyst.ILocationTrigger get_LocationTrigger();
    /// <summary>
    /// Clone returns only IClone, so callers have to cast the result to reach the action, layer or
    /// conditional interfaces of the copy.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern ESRI.ArcGIS.esriSystem.IClone Clone();
    /// <summary>
    /// Assign accepts any IClone at the managed boundary. Any rejection of an incompatible source
    /// can come only from the native object.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void Assign([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IClone src);
    /// <summary>
    /// IsEqual and IsIdentical are separate native calls that both return bool. Their difference is
    /// not expressed in any managed code here.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool IsEqual([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IClone other);
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool IsIdentical([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IClone other);
    /// <summary>
    /// Update takes no arguments and returns nothing, so its whole effect is on native state.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void Update();
    /// <summary>
    /// The data definition arrives as an IDatasetDef interface pointer with no managed null check,
    /// so null reaches native code as a null pointer.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void SetFromDataDefinition([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.TrackingAnalyst.IDatasetDef piDataDef);
    /// <summary>
    /// This works like SetFromDataDefinition but takes an IFeatureLayer. Both setters fill the
    /// action's settings inside the native object, and neither returns a value to the caller.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void SetFromLayer([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Carto.IFeatureLayer piLayer);
  }
}
