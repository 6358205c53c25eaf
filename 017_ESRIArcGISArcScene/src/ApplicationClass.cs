/*
 * Declares the managed face of a COM application object: creating it starts the COM class named by
 * the Guid, and every member is extern, so each call is marshaled to that COM object instead of
 * running C# code. The class holds no state of its own; document, window, extension, VBA, catalog
 * and default-database state all live on the COM side behind the listed interfaces. Several
 * interfaces declare members with the same name, so the duplicates are implemented explicitly and
 * reached only through a cast to that interface. Event subscription for IApplicationStatusEvents
 * comes from the ComSourceInterfaces attribute, not from any member here.
 */
using System;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.Framework;
using ESRI.ArcGIS.ArcMapUI;
using ESRI.ArcGIS.CatalogUI;
using ESRI.ArcGIS.Catalog;
using ESRI.ArcGIS.Output;
using ESRI.ArcGIS.SystemUI;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geometry;
using ESRI.ArcGIS.Geodatabase;

namespace ESRI.ArcGIS.ArcScene
{
    /// <summary>
    /// ComImport with a Guid makes `new ApplicationClass()` ask COM for an instance of that class
    /// ID. ClassInterfaceType.None means no class interface is generated, so callers reach the
    /// object through the implemented interfaces.
    /// </summary>
    [
    ComImport,
    Guid("C493BB50-A360-11D3-8206-0080C7597E71"),
    TypeLibType(TypeLibTypeFlags.FAppObject | TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FPreDeclId),
    ClassInterface(ClassInterfaceType.None)
    ]

    [ComSourceInterfaces("ESRI.ArcGIS.Framework.IApplicationStatusEvents, ESRI.ArcGIS.Framework, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    public class ApplicationClass : IApplication, Application, IApplicationStatusEvents_Event, ISxApplication, IMxApplication2, IExtensionManager, IVbaApplication, IObjectFactory, IMultiThreadedApplication, IDockableWindowManager, IWindowPosition, IApplicationStatus, IGxApplication, IGxCatalogWorkspace, IGxCatalogDefaultDatabase
    {
        /// <summary>
        /// DispId gives the dispatch ID that late-bound IDispatch callers use; accessors repeat the
        /// property's ID so both sides resolve to the same dispatch entry.
        /// </summary>
        [DispId(1610743808)]
        public virtual extern string Name
        {
            [DispId(1610743808)]
            get;
        }

        [DispId(1610743809)]
        public virtual extern IDocument Document
        {
            [DispId(1610743809)]
            get;
        }

        [DispId(1610743810)]
        public virtual extern IStatusBar StatusBar
        {
            [DispId(1610743810)]
            get;
        }

        /// <summary>
        /// Because the class is ComImport, C# callers may leave out the optional ref argument, and
        /// the compiler supplies a missing value for it.
        /// </summary>
        [DispId(1610743811)]
        public virtual extern object ShowDialog(int dialogID, [Optional, MarshalAs(UnmanagedType.Struct)] ref object bShow);

        [DispId(1610743812)]
        public virtual extern bool IsDialogVisible(int dialogID);

        /// <summary>
        /// CurrentTool is the only read-write property in this DispId run, so getter and setter
        /// share one dispatch ID.
        /// </summary>
        [DispId(1610743813)]
        public virtual extern ICommandItem CurrentTool
        {
            [DispId(1610743813)]
            get;
            [DispId(1610743813)]
            set;
        }

        /// <summary>
        /// The getter is marshaled as IDispatch, so callers receive a late-bound object and must
        /// cast or use dynamic to call into it.
        /// </summary>
        [DispId(1610743815)]
        public virtual extern object VBE
        {
            [DispId(1610743815)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }

        /// <summary>
        /// Both parameters may be omitted: selectTemplate defaults to false, and templatePath is
        /// sent as a BSTR.
        /// </summary>
        [DispId(1610743816)]
        public virtual extern void NewDocument([Optional, DefaultParameterValue(false)] bool selectTemplate, [Optional, MarshalAs(UnmanagedType.BStr)] string templatePath);

        [DispId(1610743817)]
        public virtual extern void OpenDocument([Optional, MarshalAs(UnmanagedType.BStr)] string path);

        [DispId(1610743818)]
        public virtual extern void SaveDocument([Optional, MarshalAs(UnmanagedType.BStr)] string saveAsPath);

        /// <summary>
        /// saveAsCopy defaults to false, so a call with only a path passes false for it.
        /// </summary>
        [DispId(1610743819)]
        public virtual extern void SaveAsDocument([Optional, MarshalAs(UnmanagedType.BStr)] string saveAsPath, bool saveAsCopy = false);

        [DispId(1610743820)]
        public virtual extern void PrintPreview();

        [DispId(1610743821)]
        public virtual extern void PrintDocument();

        /// <summary>
        /// Password is required; the filter may be omitted and is marshaled as a COM interface
        /// pointer.
        /// </summary>
        [DispId(1610743822)]
        public virtual extern void LockCustomization(string Password, [Optional, MarshalAs(UnmanagedType.Interface)] ICustomizationFilter custFilter);

        [DispId(1610743823)]
        public virtual extern void UnlockCustomization(string Password);

        [DispId(1610743824)]
        public virtual extern void RefreshWindow();

        [DispId(1610743825)]
        public virtual extern ITemplates Templates
        {
            [DispId(1610743825)]
            get;
        }

        /// <summary>
        /// The window handle comes back as a plain int, aliased to the OLE_HANDLE type of the type
        /// library.
        /// </summary>
        [DispId(1610743826)]
        public virtual extern int hWnd
        {
            [DispId(1610743826)]
            [return: ComAliasName("esriSystem.OLE_HANDLE")]
            get;
        }

        /// <summary>
        /// The two lookups differ only in the key: a name string here, a class ID wrapped in a UID
        /// for the next method.
        /// </summary>
        [DispId(1610743827)]
        public virtual extern IExtension FindExtensionByName(string extensionName);

        [DispId(1610743828)]
        public virtual extern IExtension FindExtensionByCLSID(UID extensionCLSID);

        [DispId(1610743829)]
        public virtual extern void Shutdown();

        [DispId(1610743830)]
        public virtual extern bool Visible
        {
            [DispId(1610743830)]
            get;
            [DispId(1610743830)]
            set;
        }

        /// <summary>
        /// The setter is declared before the getter; accessor order has no effect on dispatch.
        /// </summary>
        [DispId(1610743832)]
        public virtual extern string Caption
        {
            [DispId(1610743832)]
            set;
            [DispId(1610743832)]
            get;
        }

        /// <summary>
        /// From here on, members carry no DispId, so only vtable-bound calls through their
        /// interfaces reach them.
        /// </summary>
        public virtual extern void ShowContextMenu(int x, int y);

        public virtual extern void ShowTOC(bool bShow);

        public virtual extern void CreateSubView();

        public virtual extern void Export2d();

        public virtual extern void Export3d();

        public virtual extern void CopyToClipboard();

        public virtual extern void ClearGesture();

        public virtual extern void SuspendGesture();

        public virtual extern void RestoreGesture();

        /// <summary>
        /// Printer and Paper are implemented explicitly, so they are reached only through an
        /// IMxApplication2 reference.
        /// </summary>
        extern IPrinter IMxApplication2.Printer
        {
            get;
            set;
        }

        extern IPaper IMxApplication2.Paper
        {
            get;
        }

        /// <summary>
        /// The display comes back as an interface pointer, so the returned object is the live COM
        /// object rather than a copy.
        /// </summary>
        public virtual extern IAppDisplay Display
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        extern ISelectionEnvironment IMxApplication2.SelectionEnvironment
        {
            get;
        }

        public virtual extern void Export();

        /// <summary>
        /// A public CopyToClipboard already exists, so this IMxApplication2 version is explicit and
        /// needs a cast to that interface to call.
        /// </summary>
        extern void IMxApplication2.CopyToClipboard();

        /// <summary>
        /// [param: In] marks the value as marshaled one way, from caller to COM object.
        /// </summary>
        public virtual extern bool PauseDrawing
        {
            [param: In]
            set;
            get;
        }

        public virtual extern int ExtensionCount
        {
            get;
        }

        /// <summary>
        /// get_Extension and get_ExtensionCLSID are indexed accessors exposed as methods, read
        /// together with ExtensionCount when walking the extensions.
        /// </summary>
        public virtual extern IExtension get_Extension(int index);

        public virtual extern UID get_ExtensionCLSID(int index);

        /// <summary>
        /// nameOrID is typed object so one call can take either a name or an identifier; it is
        /// passed as a VARIANT.
        /// </summary>
        public virtual extern IExtension FindExtension(object nameOrID);

        /// <summary>
        /// arguments is passed by ref, so the COM side can write values back into the caller's
        /// variable.
        /// </summary>
        public virtual extern object RunVBAMacro(string docName, string moduleName, string macroName, ref object arguments);

        public virtual extern void CreateCodeModule(string docName, string moduleName);

        public virtual extern void RemoveCodeModule(string docName, string moduleName);

        public virtual extern void InsertCode(string docName, string moduleName, string codeText);

        /// <summary>
        /// The created object comes back as a raw IUnknown; callers cast it to the interface they
        /// need.
        /// </summary>
        [return: MarshalAs(UnmanagedType.IUnknown)]
        public virtual extern object Create(object objectID);

        public virtual extern int GetProcessID();

        /// <summary>
        /// The returned cookie is the value to hand to UnregisterThreadManager later.
        /// </summary>
        public virtual extern int RegisterThreadManager(IDllThreadManager pThreadMgr);

        public virtual extern void UnregisterThreadManager(int mgrCookie);

        public virtual extern IDockableWindow GetDockableWindow(UID dockWnd);

        public virtual extern int Left
        {
            [param: In]
            set;
            get;
        }

        public virtual extern int Top
        {
            [param: In]
            set;
            get;
        }

        public virtual extern int Width
        {
            [param: In]
            set;
            get;
        }

        public virtual extern int Height
        {
            [param: In]
            set;
            get;
        }

        /// <summary>
        /// Width and Height may be omitted, in which case 0 is passed for each.
        /// </summary>
        public virtual extern void Move(int Left, int Top, int Width = 0, int Height = 0);

        public virtual extern esriWindowState State
        {
            [param: In]
            set;
            get;
        }

        public virtual extern bool Initialized
        {
            get;
        }

        public virtual extern IGxCatalog Catalog
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        public virtual extern IGxView View
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        public virtual extern UID ViewClassID
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        public virtual extern IGxTreeView TreeView
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        public virtual extern IGxSelection Selection
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        public virtual extern IGxObject SelectedObject
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Location has only a setter, so it cannot be read back through this class.
        /// </summary>
        public virtual extern string Location
        {
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        public virtual extern void Refresh(string startingPath);

        /// <summary>
        /// An explicit implementation separates IGxApplication.ShowContextMenu from the public one
        /// with the same signature.
        /// </summary>
        extern void IGxApplication.ShowContextMenu(int x, int y);

        public virtual extern void ExpandSelection();

        public virtual extern bool CanDeleteSelection
        {
            get;
        }

        public virtual extern void DeleteSelection();

        public virtual extern bool CanRenameSelection
        {
            get;
        }

        public virtual extern void RenameSelection();

        /// <summary>
        /// The envelope is passed in both directions as a COM interface pointer.
        /// </summary>
        public virtual extern IEnvelope AreaOfInterest
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        public virtual extern bool UseWorkspaceFolder
        {
            [param: In]
            set;
            get;
        }

        public virtual extern string WorkspaceFolderPath
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        public virtual extern void OpenWorkspaceFolder(string WorkspaceFolderPath);

        /// <summary>
        /// DefaultDatabaseName and DefaultDatabaseNameNoValidate share a type and marshaling; they
        /// differ only in the member they map to on IGxCatalogDefaultDatabase.
        /// </summary>
        public virtual extern IWorkspaceName DefaultDatabaseName
        {
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        public virtual extern IWorkspaceName DefaultDatabaseNameNoValidate
        {
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
}
