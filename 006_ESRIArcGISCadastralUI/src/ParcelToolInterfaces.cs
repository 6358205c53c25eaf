/*
 * Declares COM interfaces through which managed code calls the parcel editing objects of the
 * cadastral UI: line building, a naming callback, properties windows, a template holder, a
 * transformation session, parent-line display, point calculation, a scale-rotate tracker and a
 * survey edit dialog. None has a managed body; each is ComImport-ed by GUID, and every member is
 * an InternalCall stub that the runtime routes to the COM object's vtable. Because every interface
 * is IUnknown-based, declaration order is the binary contract: each member fixes a vtable slot, so
 * members must never be reordered, inserted or removed. Parameters cross the boundary as interface
 * pointers, BSTRs, VARIANT_BOOLs, ints and doubles.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    /// <summary>
    /// Casting a COM object to this type makes the runtime call QueryInterface with this GUID, and
    /// an object that lacks it makes the cast throw InvalidCastException. The OleAutomation flag
    /// limits parameters to automation-compatible types.
    /// </summary>
    [System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.Guid("881AE646-5974-4D32-ADF0-789F6CC5AB75"), System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown), System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation)]
    public interface IParcelLineFunctions
    {
        /// <summary>
        /// No member in this file uses PreserveSig, so the native HRESULT stays hidden: a failure
        /// code is thrown as a .NET exception, and the declared return value is the native retval,
        /// marshaled back here as an interface pointer. This method takes a line enumeration and a
        /// point collection and hands back a separate line enumeration.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ESRI.ArcGIS.GeoSurvey.IEnumGSLines BreakLinesWithLinePoints([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IEnumGSLines pEnumLines, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.ICadastralPoints pSourcePoints);
        /// <summary>
        /// Returns nothing, so any result can only show through the objects passed in or through
        /// state held by the COM object. pSourcePath is a long array and offset a plain double,
        /// with no range checked on the managed side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void CreateParallelLines([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IEnumGSLines pEnumLines, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.ICadastralPoints pSourcePoints, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.ILongArray pSourcePath, [System.Runtime.InteropServices.In] double offset);
        /// <summary>
        /// Takes only the line enumeration. IGSForwardStar is written unqualified because it is
        /// declared in this namespace, unlike the GeoSurvey types.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IGSForwardStar CreateForwardStar([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IEnumGSLines pEnumLines);
        /// <summary>
        /// snapTolerance is passed by value unchecked, so zero or negative values reach the COM
        /// object as they are. The geometries arrive as an untyped IArray, so their element types
        /// are not enforced here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ESRI.ArcGIS.GeoSurvey.IEnumGSLines CreateLinesFromGeometries([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IArray pGeometries, [System.Runtime.InteropServices.In] double snapTolerance, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.ICadastralPoints pSourcePoints);
    }

    /// <summary>
    /// Has its own GUID and does not inherit IParcelLineFunctions, so an object that supports one
    /// interface need not support the other. It repeats the first four members in the same order
    /// and appends one. FHidden only hides it from type browsers.
    /// </summary>
    [System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.Guid("29E20661-5D8B-4CBD-A64B-8326F1A53EE7"), System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown), System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation)]
    public interface IParcelLineFunctions2
    {
        /// <summary>
        /// Slot one, with the same signature as the first member of the earlier interface. The four
        /// shared members must stay first and in this order for the appended member to land in slot
        /// five.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ESRI.ArcGIS.GeoSurvey.IEnumGSLines BreakLinesWithLinePoints([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IEnumGSLines pEnumLines, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.ICadastralPoints pSourcePoints);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void CreateParallelLines([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IEnumGSLines pEnumLines, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.ICadastralPoints pSourcePoints, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.ILongArray pSourcePath, [System.Runtime.InteropServices.In] double offset);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IGSForwardStar CreateForwardStar([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IEnumGSLines pEnumLines);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ESRI.ArcGIS.GeoSurvey.IEnumGSLines CreateLinesFromGeometries([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IArray pGeometries, [System.Runtime.InteropServices.In] double snapTolerance, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.ICadastralPoints pSourcePoints);
        /// <summary>
        /// The appended member takes the same two inputs as BreakLinesWithLinePoints plus a bool,
        /// which is marshaled as VARIANT_BOOL by default. Any new member must go after this one.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ESRI.ArcGIS.GeoSurvey.IEnumGSLines BreakLinesWithLinePointsEx([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IEnumGSLines pEnumLines, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.ICadastralPoints pSourcePoints, [System.Runtime.InteropServices.In] bool splitAtAllLPs);
    }

    /// <summary>
    /// A callback contract of four void methods. A managed class can implement this imported
    /// interface and be passed to COM, which then calls back into it. An exception thrown by such
    /// an implementation is returned to the native caller as a failure HRESULT.
    /// </summary>
    [System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.Guid("94EABAEC-6754-4353-B12F-2A34E6FFC072"), System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown), System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation)]
    public interface IParcelNamerCallback
    {
        /// <summary>
        /// BeforeDialog and AfterDialog receive the same IParcelNamerProperties type. This
        /// interface does not fix when or in what order the COM side calls them.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BeforeDialog([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IParcelNamerProperties nameProperties);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AfterDialog([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IParcelNamerProperties nameProperties);
        /// <summary>
        /// oldName arrives as a BSTR and is marshaled to a managed string; a null BSTR becomes
        /// null, so implementations should handle a null name.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void NamedParcel([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSParcel pParcel, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string oldName);
        /// <summary>
        /// Carries only a success flag and no details of the failure.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Completed([System.Runtime.InteropServices.In] bool successful);
    }

    /// <summary>
    /// A hidden interface. Its attribute order differs from the others, but the order of attributes
    /// has no effect.
    /// </summary>
    [System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.Guid("ABDE74C8-4332-4939-A67C-26F761C0FDBB"), System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation), System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    public interface IParcelPropertiesWindow2
    {
        /// <summary>
        /// The window handle is aliased to OLE_HANDLE and surfaced as a 32-bit int, read-only.
        /// Since calls go through the vtable, DispId here only supplies type-library metadata.
        /// </summary>
        [System.Runtime.InteropServices.ComAliasName("stdole.OLE_HANDLE"), System.Runtime.InteropServices.DispId(1610678272)]
        int hWnd { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610678272)][return: System.Runtime.InteropServices.ComAliasName("stdole.OLE_HANDLE")] get; }
        /// <summary>
        /// Read-only: visibility can be changed only through Show, not by assigning this property.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610678273)]
        bool Visible { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610678273)] get; }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Refresh();
        /// <summary>
        /// The parameter shares the name Show with its method, which C# allows; true and false are
        /// passed as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Show([System.Runtime.InteropServices.In] bool Show);
        /// <summary>
        /// Accepts any object as a raw IUnknown, so no interface type is checked on the managed
        /// side. Whatever the COM object requires of it is checked only there, and a refusal comes
        /// back as an exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetActiveObject([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object pGSObject);
        /// <summary>
        /// Two RefreshAll members exist, one here and one in IParcelPropertiesWindow3. They are
        /// separate slots on separate interfaces, and calling one does not invoke the other.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RefreshAll();
    }

    /// <summary>
    /// Does not derive from IParcelPropertiesWindow2, so its slot order starts over with RefreshAll
    /// first. Code that needs members of both must cast to each interface.
    /// </summary>
    [System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.Guid("5A90B101-87B6-4C63-A50A-29CD911F381C"), System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown), System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation)]
    public interface IParcelPropertiesWindow3
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RefreshAll();
        /// <summary>
        /// Both counters are read-only ints, and the managed side checks no range on them.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610678273)]
        int PageCount { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610678273)] get; }
        [System.Runtime.InteropServices.DispId(1610678274)]
        int SelectedPage { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610678274)] get; }
        /// <summary>
        /// IndexerName makes this indexer compile to a property named Page, so other .NET languages
        /// see Page(Index) while C# callers write window[i]. An index outside what the object
        /// accepts surfaces as whatever failure HRESULT it returns, thrown as an exception.
        /// </summary>
        [System.Runtime.CompilerServices.IndexerName("Page")]
        [System.Runtime.InteropServices.DispId(1610678275)]
        ICadastralEditorPage this[[System.Runtime.InteropServices.In] int Index] { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610678275)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] get; }
        /// <summary>
        /// The single bool is passed through unchanged; how it alters the reload is decided by the
        /// COM object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ReloadFromSelection([System.Runtime.InteropServices.In] bool invalidateSelection);
    }

    /// <summary>
    /// A plain set and get pair over an IEditTemplate. Nothing on the managed side ties the two
    /// calls together or requires that the setter be called first.
    /// </summary>
    [System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.Guid("F8F1DF66-1A6F-4FD2-983E-558BB700EF3E"), System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation), System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    public interface IParcelTemplate
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetParcelTemplate([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.Carto.IEditTemplate pParcelTemplate);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ESRI.ArcGIS.Carto.IEditTemplate GetParcelTemplate();
    }

    [System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.Guid("3FFEAEF8-D966-4209-BD71-F8CBD6F1DAE7"), System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation), System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    public interface IParcelTransformation
    {
        /// <summary>
        /// Returns a bool and takes a bool. Both the returned value and any error come from the
        /// native side, with errors thrown rather than returned.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool SetEnabled([System.Runtime.InteropServices.In] bool ifModified);
        /// <summary>
        /// esriFabricSnapType is declared in this namespace and crosses as its underlying integer.
        /// The returned point is a COM interface, so the same object may be returned again on later
        /// calls.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ESRI.ArcGIS.Geometry.IPoint GetLocation([System.Runtime.InteropServices.In] esriFabricSnapType snapType);
        /// <summary>
        /// Takes a bool and returns a bool result. The interface leaves open what is tested; that
        /// depends on the object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool HasOutofToleranceCenterPoint([System.Runtime.InteropServices.In] bool testDatabase);
        /// <summary>
        /// The next six members, from SaveGeometries to ClearCache, take no arguments or one bool
        /// and return nothing. The interface itself imposes no order among them, so any sequence
        /// the object requires is enforced only at run time.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SaveGeometries();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RevertGeometries();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Redraw();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Cache();
        /// <summary>
        /// reallocateCenterPoints is the only input. Any failure during the commit comes back as an
        /// exception, not a return value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Commit([System.Runtime.InteropServices.In] bool reallocateCenterPoints);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ClearCache();
        /// <summary>
        /// Takes a map point and returns nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void UpdateMiniToolbar([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IPoint pPoint);
        /// <summary>
        /// keyState and shift are raw ints passed unchanged, with no validation on the managed
        /// side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ProcessKeyDown([System.Runtime.InteropServices.In] int keyState, [System.Runtime.InteropServices.In] int shift);
    }

    [System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.Guid("4CE6E15E-61D7-4F85-B905-13418BB43C54"), System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown), System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation)]
    public interface IParentLines
    {
        /// <summary>
        /// The second parameter shares the method's name, which C# allows. Both flags are passed
        /// independently as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ShowParentLines([System.Runtime.InteropServices.In] bool suspendRedraw, [System.Runtime.InteropServices.In] bool ShowParentLines);
    }

    [System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.Guid("85F90758-661C-439C-82A8-F127A30DB8C6"), System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown), System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation)]
    public interface IPointCalculation
    {
        /// <summary>
        /// AddLine and Empty both return nothing. This interface alone does not say how they relate
        /// to CalculatePoints.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddLine([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pLine);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Empty();
        /// <summary>
        /// X is passed by ref and marked both In and Out, so the caller's value is sent in and the
        /// native value is copied back into it. The returned double is separate from X. C# requires
        /// X to be definitely assigned before the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double GetCalculatedPoint([System.Runtime.InteropServices.In] int PointID, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double X);
        /// <summary>
        /// Takes an adjustment type enum from GeoDatabaseExtensions, two point IDs each paired with
        /// an IGSPoint, and a bool. The managed side never checks that an ID matches its point.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void CalculatePoints([System.Runtime.InteropServices.In] ESRI.ArcGIS.GeoDatabaseExtensions.esriParcelAdjustmentType adjustmentType, [System.Runtime.InteropServices.In] int startPointId, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSPoint pStartPoint, [System.Runtime.InteropServices.In] int endPointId, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSPoint pEndPoint, [System.Runtime.InteropServices.In] bool ApplyScaleAndRotation);
    }

    [System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.Guid("60CD08F0-BFFE-4069-90BF-B8E09D6D1C24"), System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown), System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation)]
    public interface IScaleRotateTracker
    {
        /// <summary>
        /// The members follow a tracker shape: a refresh, mouse down with no arguments, mouse move
        /// with a map point, and mouse up, key down and deactivate each returning a bool from the
        /// object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Refresh();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnMouseDown();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnMouseMove([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IPoint mapPoint);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool OnMouseUp();
        /// <summary>
        /// KeyCode is a raw int passed unchanged. The returned bool is whatever the object reports.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool OnKeyDown([System.Runtime.InteropServices.In] int KeyCode);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Deactivate();
        /// <summary>
        /// AddGeometry and ClearGeometry take a geometry and nothing, respectively, and return
        /// nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddGeometry([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IGeometry Geometry);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ClearGeometry();
        /// <summary>
        /// Takes a general IGeometry rather than an IPoint, together with an IMarkerSymbol. Neither
        /// type is narrowed on the managed side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddPoint([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IGeometry Geometry, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.Display.IMarkerSymbol sym);
    }

    [System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.Guid("A4B69620-E29A-4090-9406-7F38D18C638A"), System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation), System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    public interface ISurveyEditDialog
    {
        /// <summary>
        /// The bool parameter shares the Show name used elsewhere in this file and is passed as
        /// VARIANT_BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ShowWindow([System.Runtime.InteropServices.In] bool Show);
        /// <summary>
        /// Set-only: C# rejects any read of SelectedPointID, so callers must track the selected ID
        /// themselves.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610678273)]
        int SelectedPointID { [System.Runtime.InteropServices.DispId(1610678273), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][param: System.Runtime.InteropServices.In] set; }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Reset();
        /// <summary>
        /// Get-only, so feedback display can be read through this interface but not changed.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610678275)]
        bool ShowFeedback { [System.Runtime.InteropServices.DispId(1610678275), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
    }
}
