/*
 * Declares managed views of native COM interfaces: dialogs that return spatial references, tables,
 * relationship classes and query tables; wizard and property-page hooks; a search engine with its
 * event sink; and lookups of network-traffic name lists. Every interface is ComImport with an
 * IUnknown-based layout, so each call goes through a vtable slot chosen by declaration order, not
 * through any managed body. Window handles travel as plain int values tagged OLE_HANDLE, strings
 * as BSTR, and objects as COM interface pointers. The five delegates mirror the five search-event
 * methods one-to-one, giving managed handler types with the same marshalling.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.Catalog;
using ESRI.ArcGIS.DataSourcesRaster;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Framework;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry;
namespace ESRI.ArcGIS.CatalogUI
{
    /// <summary>
    /// Adds only getters, so through this interface callers can read the name lists but change
    /// nothing. Member order fixes which native slot each accessor binds to, so reordering these
    /// lines would silently call the wrong method.
    /// </summary>
    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("E89EFA12-134F-4FC1-B3EE-3278A4768FCC"), TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface INetworkTrafficConfiguration2 : INetworkTrafficConfiguration
    {
        [DispId(0x60020000)]
        IStringArray TimeSliceBaseNames { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60020001)]
        DateTime DefaultFirstTimeSliceStartTime { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60020002)]
        DateTime DefaultLastTimeSliceFinishTime { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60020003)]
        IStringArray TrafficBaseTravelTimeBaseNames { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// A parameterized COM property shown as a C# indexer. IndexerName keeps the accessor named
        /// get_TrafficTimeUnitNames, so callers write config[units] while the binding stays by
        /// slot.
        /// </summary>
        [DispId(0x60020004), IndexerName("TrafficTimeUnitNames")]
        IStringArray this[[In] esriNetworkAttributeUnits timeUnit] { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60020005)]
        IStringArray JoinTableProfileIDFieldBaseNames { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Unlike its neighbours this returns a general IArray rather than an IStringArray, so each
        /// element arrives as an object the caller has to cast.
        /// </summary>
        [DispId(0x60020006)]
        IArray DayOfWeekNameGroups { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60020007)]
        IStringArray WeekdayFallbackTemplateAttributeNames { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60020008)]
        IStringArray WeekendFallbackTemplateAttributeNames { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Written as an explicit get_ method marked SpecialName because an interface can have only
        /// one indexer. The unit argument picks which list comes back.
        /// </summary>
        [SpecialName] [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IStringArray get_TrafficBaseFullNames([In] esriNetworkAttributeUnits unit);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        IStringArray get_TrafficSpeedUnitNames([In] esriNetworkAttributeUnits timeUnit);
    }

    [ComImport, Guid("A38CB581-95CE-11D2-AD2A-00C04FA33A15"), TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IProjectedCoordinateSystemDialog
    {
        /// <summary>
        /// Blocks until the native dialog returns and hands back the new coordinate system as an
        /// interface pointer. hParent is the owner window handle passed as an int.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IProjectedCoordinateSystem DoModalCreate([In, ComAliasName("esriSystem.OLE_HANDLE")] int hParent);
    }

    [TypeLibType(TypeLibTypeFlags.FOleAutomation), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("4FF00DC6-47CC-489D-9D0A-100083C27C9D")]
    public interface IQueryTableDialog
    {
        /// <summary>
        /// The query-table name goes in as one pointer and the result comes back as another, so
        /// callers read the returned value rather than the argument.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IQueryTableName DoModalQueryTable([In, MarshalAs(UnmanagedType.Interface)] IQueryTableName pName, [In, ComAliasName("esriSystem.OLE_HANDLE")] int hParent);
    }

    [TypeLibType(TypeLibTypeFlags.FOleAutomation), ComImport, Guid("2A4E2F8C-DAF1-11D2-9F52-00C04F6BC626"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IRelationshipClassDialog
    {
        /// <summary>
        /// pUnk is marshalled as a bare IUnknown, so any COM object can be passed and the native
        /// side decides which interfaces it needs from it.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IRelationshipClass DoModalCreate([In, MarshalAs(UnmanagedType.IUnknown)] object pUnk, [In, ComAliasName("esriSystem.OLE_HANDLE")] int hParent);
    }

    [ComImport, Guid("2FF6AF43-4334-4D3E-9798-D0E3A8585275"), TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IRepairMosaicDatasetDialog
    {
        /// <summary>
        /// Returns nothing. The interface's only other members are the two read-write properties
        /// below, which hold the mosaic dataset and selection set.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DoModal([In, ComAliasName("esriSystem.OLE_HANDLE")] int hParent);

        [DispId(0x60020001)]
        IMosaicDataset MosaicDataset { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(0x60020003)]
        ISelectionSet SelectionSet { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] set; }
    }

    [ComImport, Guid("6CC28B3A-1E8A-4932-88E4-B8080F76AC36"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface ISDEditorPropertyPage
    {
        /// <summary>
        /// The object parameter is marshalled as Struct, which makes it a VARIANT. Boxed value
        /// types, strings or COM objects can all be passed, and the native code interprets them.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IPropertyPage ValidateData([In, MarshalAs(UnmanagedType.Interface)] ITrackCancel pTrackCancel, [In, MarshalAs(UnmanagedType.Struct)] object vParameters);
    }

    [ComImport, Guid("D18306A2-9D3C-11D3-A6CB-0008C7D3AE50"), TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ISearchEngine
    {
        /// <summary>
        /// Neither method returns data; the ObjectFound, finished, failed and canceled callbacks
        /// are declared on ISearchEngineEvents below.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ExecuteAsynchronous();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Stop();
    }

    /// <summary>
    /// Matches ISearchEngineEvents.ObjectFound exactly, including BSTR marshalling of Location.
    /// ComVisible(false) keeps this delegate out of the COM type information.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISearchEngineEvents_ObjectFoundEventHandler([In, MarshalAs(UnmanagedType.Interface)] IGxObject anObject, [In, MarshalAs(UnmanagedType.BStr)] string Location);

    [ComVisible(false)]
    public delegate void ISearchEngineEvents_SearchCanceledEventHandler();
    [ComVisible(false)]
    public delegate void ISearchEngineEvents_SearchFailedEventHandler();

    [ComVisible(false)]
    public delegate void ISearchEngineEvents_SearchFinishedEventHandler();

    [ComVisible(false)]
    public delegate void ISearchEngineEvents_SearchLocationChangedEventHandler([In, MarshalAs(UnmanagedType.BStr)] string Location);

    /// <summary>
    /// An outgoing sink interface: native code calls these five methods on whatever object
    /// implements it. Their order defines the slots the caller uses, so it must not change.
    /// </summary>
    [Guid("D18306A3-9D3C-11D3-A6CB-0008C7D3AE50"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FOleAutomation), ComImport]
    public interface ISearchEngineEvents
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ObjectFound([In, MarshalAs(UnmanagedType.Interface)] IGxObject anObject, [In, MarshalAs(UnmanagedType.BStr)] string Location);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SearchFinished();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SearchFailed();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SearchCanceled();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SearchLocationChanged([In, MarshalAs(UnmanagedType.BStr)] string Location);
    }

    [ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation), Guid("B46F085C-DB78-4862-A391-FCFDC92C62CB"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ISearchEngineProperties
    {
        /// <summary>
        /// Takes the parent window as an int handle. Load and Save both work on an IPropertySet the
        /// caller supplies rather than one the interface returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit([In, ComAliasName("esriSystem.OLE_HANDLE")] int parentHWnd);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Load([In, MarshalAs(UnmanagedType.Interface)] IPropertySet pPropertySet);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Save([In, MarshalAs(UnmanagedType.Interface)] IPropertySet pPropertySet);
    }

    /// <summary>
    /// This interface, ISpatialReferenceDialog2 and ISpatialReferenceDialog3 use the same or
    /// similar method names under separate GUIDs. An object must be cast to the exact interface
    /// before calling, because their vtables differ.
    /// </summary>
    [Guid("16688540-54C4-11D2-AAD3-00C04FA33A15"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface ISpatialReferenceDialog
    {
        /// <summary>
        /// The three has flags set which coordinate dimensions the created reference carries.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        ISpatialReference DoModalCreate([In] bool hasXY, [In] bool hasZ, [In] bool hasM, [In, ComAliasName("esriSystem.OLE_HANDLE")] int hParent);

        /// <summary>
        /// Six bools precede the handle and the compiler cannot catch a swapped pair. The last two
        /// choose which pages are read-only.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        ISpatialReference DoModalEdit([In, MarshalAs(UnmanagedType.Interface)] ISpatialReference inputSpatialReference, [In] bool hasXY, [In] bool hasZ, [In] bool hasM, [In] bool coordPageReadOnly, [In] bool domainPageReadOnly, [In, ComAliasName("esriSystem.OLE_HANDLE")] int hParent);
    }

    [Guid("B088F162-CDD1-11D3-A097-00C04F6BDF0E"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FOleAutomation), ComImport]
    public interface ISpatialReferenceDialog2
    {
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        ISpatialReference DoModalCreate([In] bool hasXY, [In] bool hasZ, [In] bool hasM, [In, ComAliasName("esriSystem.OLE_HANDLE")] int hParent);

        /// <summary>
        /// Replaces the single domain read-only flag of the first version with separate XY, M and Z
        /// flags, in that order. Nine arguments in all, eight of them bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        ISpatialReference DoModalEdit([In, MarshalAs(UnmanagedType.Interface)] ISpatialReference inputSpatialReference, [In] bool hasXY, [In] bool hasZ, [In] bool hasM, [In] bool coordPageReadOnly, [In] bool xyDomainPageReadOnly, [In] bool mDomainPageReadOnly, [In] bool zDomainPageReadOnly, [In, ComAliasName("esriSystem.OLE_HANDLE")] int hParent);
    }

    [TypeLibType(TypeLibTypeFlags.FOleAutomation), Guid("7D6C0E92-CB16-48B3-9BF5-6B051045840C"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ISpatialReferenceDialog3
    {
        /// <summary>
        /// Takes only a Z flag, unlike the earlier versions, which take separate XY, Z and M flags.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        ISpatialReference DoModalCreate3([In] bool hasZ, [In, ComAliasName("esriSystem.OLE_HANDLE")] int hParent);

        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        ISpatialReference DoModalEdit3([In, MarshalAs(UnmanagedType.Interface)] ISpatialReference inputSpatialReference, [In] bool hasZ, [In, ComAliasName("esriSystem.OLE_HANDLE")] int hParent);
    }

    [TypeLibType(TypeLibTypeFlags.FOleAutomation), Guid("B8EB61D1-6223-11D3-9FF0-00C04F6BC626"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ITableDefFieldsPage
    {
        /// <summary>
        /// Two void hooks with no arguments, so the page keeps any state between these calls
        /// itself.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void WizardNext();

        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnSetActive();
    }

    [Guid("5DBEDE6B-4CDE-11D2-AAD2-00C04FA33A15"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface ITableDefinitionDialog
    {
        /// <summary>
        /// The table method takes a typed IFeatureWorkspace, while the feature-class method below
        /// accepts any object as an IUnknown parent.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        ITable DoModalCreateTable([In, MarshalAs(UnmanagedType.Interface)] IFeatureWorkspace workspace, [In, ComAliasName("esriSystem.OLE_HANDLE")] int hParent);

        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IFeatureClass DoModalCreateFeatureClass([In, MarshalAs(UnmanagedType.IUnknown)] object Parent, [In, ComAliasName("esriSystem.OLE_HANDLE")] int hParent);
    }

    [Guid("55415584-F24F-4CCB-A754-77FC3D827361"), ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IVerticalCoordinateSystemDialog
    {
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IVerticalCoordinateSystem DoModalCreate([In, ComAliasName("esriSystem.OLE_HANDLE")] int hParent);
    }

    [ComImport, Guid("B1C0A748-D6C7-4477-9C84-E83DA6F60617"), TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IXmlQuery
    {
        /// <summary>
        /// BuildExpressions returns nothing. GetExpression reads results by int index, and the
        /// native side sets the valid range.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BuildExpressions();

        /// <summary>
        /// The returned BSTR is converted to a managed string by the marshaller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)]
        string GetExpression([In] int index);
    }
}
