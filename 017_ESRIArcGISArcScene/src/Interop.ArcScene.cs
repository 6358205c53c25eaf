/*
 * Declares managed proxy classes for three COM objects so that .NET code can create them and call
 * into them: a scene document, a toolbar environment that holds a current layer, and a contents
 * view. No member has a managed body. Each is an extern marked InternalCall, so the runtime
 * supplies the call: it marshals arguments as the MarshalAs attributes direct, invokes the wrapped
 * COM object, and turns a failing HRESULT into an exception. The document class gathers many
 * interfaces into one object and raises events through the source interfaces named in its
 * ComSourceInterfaces attribute. A contents view is handed an ISxDocument through Activate, which
 * ties the third class to the first.
 */
namespace ESRI.ArcGIS.ArcScene {
	
	
	[System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
	[System.Runtime.InteropServices.GuidAttribute("29A88480-A365-11D3-8206-0080C7597E71")]
	[System.Runtime.InteropServices.ComSourceInterfacesAttribute("ESRI.ArcGIS.ArcScene.ISxDocumentEventsDisp\0ESRI.ArcGIS.ArcScene.ISxDocumentEvents\0" +
		"ESRI.ArcGIS.Carto.IDataGraphCollectionEvents, ESRI.ArcGIS.Carto, Version=10.9.0." +
		"0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComImport()]
    public partial class SxDocumentClass : ESRI.ArcGIS.Framework.IDocument, SxDocument, ISxDocumentEventsDisp_Event, ESRI.ArcGIS.ArcMapUI.IBasicDocument2, ISxDocument, ISxDocumentInfo, ESRI.ArcGIS.CatalogUI.IDocumentDatasets, ESRI.ArcGIS.Carto.IDocumentInfo2, ESRI.ArcGIS.Carto.IDocumentPreview, IDocument3DDefaultSymbols, ESRI.ArcGIS.esriSystem.IDocumentVersion, ESRI.ArcGIS.Carto.IDataGraphCollection, IDataGraphCollectionEvents_Event {
        
        /// <summary>
        /// First member of the document proxy. ComImport with ClassInterfaceType.None means no
        /// class interface is exposed, so callers reach members only through the listed interfaces
        /// or these public externs. The ComSourceInterfaces string above names three event source
        /// interfaces, separated by \0 and ended by a double \0. The runtime uses them to connect
        /// handlers added through the _Event interfaces. DispId 1 gives late-bound callers a fixed
        /// id. The returned COM pointer is wrapped as AppRef rather than copied.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.Framework.AppRef get_Parent();
        
        /// <summary>
        /// DispId 0 is the default member in COM automation, so a late-bound caller that reads the
        /// object's value with no member name gets this title. The BSTR is turned into a managed
        /// string on return.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern string get_Title();
        
        /// <summary>
        /// Returns the command bar collection as an interface pointer wrapped in a runtime callable
        /// wrapper. Releasing that wrapper does not release the document.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.Framework.ICommandBars get_CommandBars();
        
        /// <summary>
        /// The accelerator table arrives through Interface marshaling. It is the same kind of COM
        /// wrapper as the other interface-typed getters here, so its lifetime follows the COM
        /// reference count.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.Framework.AcceleratorTable get_Accelerators();
        
        /// <summary>
        /// Returns a UID object identifying the document's class. DispId 5 keeps it reachable by id
        /// for late-bound callers.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.esriSystem.UID get_ID();
        
        /// <summary>
        /// An enum comes back by value with no MarshalAs attribute, because it crosses the boundary
        /// as a plain integer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.Framework.esriDocumentType get_Type();
        
        /// <summary>
        /// Marshaled as IDispatch and typed object, so the caller gets a late-bound reference.
        /// Members must be reached through reflection or dynamic, not through a static type.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern object get_VBProject();
        
        /// <summary>
        /// FRestricted hides this getter and its setter from scripting and macro languages, but
        /// managed callers can still use them. Both pass the view as an interface pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.Carto.IActiveView get_ActiveView();
        
        /// <summary>
        /// InAttribute marks the view as passed in only. Nothing is written back into the caller's
        /// variable after the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern void set_ActiveView([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.Carto.IActiveView ppActiveView);
        
        /// <summary>
        /// Returns the currently selected layer as ILayer. It has no DispId, so it is not part of a
        /// dispatch interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.Carto.ILayer get_SelectedLayer();
        
        /// <summary>
        /// IUnknown marshaling yields a plain object. The caller must cast it to the interface it
        /// expects, and the cast queries the COM object, which throws if that interface is absent.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern object get_SelectedItem();
        
        /// <summary>
        /// Read side of the context item. It uses the same IUnknown marshaling as the selected
        /// item, so the result needs a cast before use.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern object get_ContextItem();
        
        /// <summary>
        /// Write side of the context item. Any managed object given here is passed as an IUnknown
        /// pointer, so it must be COM-visible or already a COM wrapper.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern void set_ContextItem([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object ppItem);
        
        /// <summary>
        /// Public AddLayer on the class. Calls made through an ISxDocument reference go to the
        /// explicit ISxDocument.AddLayer declared further down instead, and both are forwarded to
        /// the COM object by the runtime.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void AddLayer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.Carto.ILayer pLayer);
        
        /// <summary>
        /// Public UpdateContents. It takes no arguments and returns nothing, so the only sign of
        /// failure is an exception from a failing HRESULT.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void UpdateContents();
        
        /// <summary>
        /// Returns table properties as an ArcMapUI interface, one of the IBasicDocument2 members
        /// this class carries.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.ArcMapUI.ITableProperties get_TableProperties();
        
        /// <summary>
        /// Setter for the page layout, declared before its getter. The layout is passed as an
        /// in-only interface pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern void set_PageLayout([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.Carto.IPageLayout PageLayout);
        
        /// <summary>
        /// Getter matching set_PageLayout. It returns a wrapper over whatever layout the COM object
        /// currently holds.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.Carto.IPageLayout get_PageLayout();
        
        /// <summary>
        /// Returns the activated view as IActiveView. It is declared apart from the restricted
        /// ActiveView pair above and goes through its own call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.Carto.IActiveView get_ActivatedView();
        
        /// <summary>
        /// The focus map comes back as IMap, wrapped like the other interface-typed results.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.Carto.IMap get_FocusMap();
        
        /// <summary>
        /// Returns the style gallery interface for symbols and styles used by the document.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.Display.IStyleGallery get_StyleGallery();
        
        /// <summary>
        /// Search tolerance as a double. Only this getter exists for it here, while the pixel
        /// tolerance below has both a getter and a setter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern double get_SearchTolerance();
        
        /// <summary>
        /// Pixel-based search tolerance returned as a 32-bit int. Its explicit ISxDocument
        /// counterpart appears further down.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern int get_SearchTolerancePixels();
        
        /// <summary>
        /// Writes the pixel tolerance as an in-only int. The managed side checks no range, so any
        /// limit is up to the COM object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern void set_SearchTolerancePixels([System.Runtime.InteropServices.InAttribute()] int tol);
        
        /// <summary>
        /// Returns the IMaps collection held by the document.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.Carto.IMaps get_Maps();
        
        /// <summary>
        /// Exposes the document's operation stack through the SystemUI interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.SystemUI.IOperationStack get_OperationStack();
        
        /// <summary>
        /// Current location as an IPoint, paired with set_CurrentLocation below.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.Geometry.IPoint get_CurrentLocation();
        
        /// <summary>
        /// The point is passed as an in-only interface pointer. The COM object receives a
        /// reference, not a managed copy.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern void set_CurrentLocation([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IPoint mouseLoc);

		/// <summary>
		/// Explicit interface implementation, so this property is reachable only through a
		/// reference typed as ISxDocument. The public get_SelectedLayer above is a separate extern
		/// entry on the class.
		/// </summary>
		extern ESRI.ArcGIS.Carto.ILayer ISxDocument.SelectedLayer {
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// Explicit ISxDocument.SelectedItem with a getter only. The value arrives as IUnknown and
		/// must be cast before use.
		/// </summary>
		extern object ISxDocument.SelectedItem {
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
			get;
		}

		/// <summary>
		/// Explicit ISxDocument.ContextItem has both accessors. Each carries its own MarshalAs
		/// attribute, because attributes on the property do not reach the accessor methods.
		/// </summary>
		extern object ISxDocument.ContextItem {
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
			get;
			// The param: target applies InAttribute and IUnknown marshaling to the implicit value
			// argument of the setter.
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.InAttribute()]
			[param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
			set;
		}

		/// <summary>
		/// Explicit form of AddLayer, taken when the caller holds an ISxDocument reference. Its
		/// parameter is named layer, while the public one uses pLayer.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		extern void ISxDocument.AddLayer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.Carto.ILayer layer);

        /// <summary>
        /// Public RemoveAllLayers. It has no explicit ISxDocument form in this class.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void RemoveAllLayers();

		/// <summary>
		/// Explicit ISxDocument.UpdateContents, used when calling through the interface rather than
		/// the class.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		extern void ISxDocument.UpdateContents();

		/// <summary>
		/// Explicit pixel-tolerance property for ISxDocument callers. Both accessors are
		/// InternalCall, so each read or write is a separate call into the COM object.
		/// </summary>
		extern int ISxDocument.SearchTolerancePixels {
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			// The setter's value is marked in-only through the param: target.
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.InAttribute()]
			set;
		}

        /// <summary>
        /// The int index goes to the COM object with no managed range check. Out-of-range handling
        /// happens there, and a failing result surfaces as an exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ISxContentsView get_ContentsView([System.Runtime.InteropServices.InAttribute()] int index);
        
        /// <summary>
        /// Returns an IEnumDataset over the document's datasets, which comes from
        /// IDocumentDatasets. Callers iterate it through the enumerator interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.Geodatabase.IEnumDataset get_Datasets();

		/// <summary>
		/// IDocumentInfo2 metadata properties are all explicit, so they are visible only through an
		/// IDocumentInfo2 reference. Each string travels as a BSTR in both directions.
		/// </summary>
		extern string ESRI.ArcGIS.Carto.IDocumentInfo2.DocumentTitle {
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
			// Setter for the document title, passed in as a BSTR.
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.InAttribute()]
			[param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// Subject text, with the same BSTR marshaling on its getter and setter.
		/// </summary>
		extern string ESRI.ArcGIS.Carto.IDocumentInfo2.Subject {
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
			// Writes the subject as an in-only BSTR.
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.InAttribute()]
			[param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// Author string, reachable only through IDocumentInfo2.
		/// </summary>
		extern string ESRI.ArcGIS.Carto.IDocumentInfo2.Author {
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
			// Sets the author, passed in as a BSTR.
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.InAttribute()]
			[param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// Category string, read and written as a BSTR.
		/// </summary>
		extern string ESRI.ArcGIS.Carto.IDocumentInfo2.Category {
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
			// In-only BSTR setter for the category.
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.InAttribute()]
			[param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// Comments text stored with the document's metadata.
		/// </summary>
		extern string ESRI.ArcGIS.Carto.IDocumentInfo2.Comments {
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
			// Writes the comments as an in-only BSTR.
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.InAttribute()]
			[param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// Keywords string with the same explicit BSTR accessor pair.
		/// </summary>
		extern string ESRI.ArcGIS.Carto.IDocumentInfo2.Keywords {
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
			// Setter for the keywords.
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.InAttribute()]
			[param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// Hyperlink base string, exposed only through IDocumentInfo2.
		/// </summary>
		extern string ESRI.ArcGIS.Carto.IDocumentInfo2.HyperlinkBase {
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
			// Writes the hyperlink base as a BSTR.
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.InAttribute()]
			[param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// This bool has no MarshalAs attribute, so in a COM interop call it takes the default COM
		/// mapping, VARIANT_BOOL, not a one-byte value.
		/// </summary>
		extern bool ESRI.ArcGIS.Carto.IDocumentInfo2.SavePreview {
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			// Setter for the save-preview flag, passed in only.
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.InAttribute()]
			set;
		}

        /// <summary>
        /// Credits getter, public on the class rather than explicit, returning a BSTR as a string.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern string get_Credits();
        
        /// <summary>
        /// Public setter matching get_Credits.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern void set_Credits([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Credits);

		/// <summary>
		/// Explicit bool property with default COM Boolean marshaling on both accessors.
		/// </summary>
		extern bool ESRI.ArcGIS.Carto.IDocumentInfo2.RelativePaths {
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			// Setter for the relative-paths flag.
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.InAttribute()]
			set;
		}

        /// <summary>
        /// Read-only document name. No setter is declared for it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern string get_Name();
        
        /// <summary>
        /// Read-only path string returned as a BSTR.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern string get_Path();
        
        /// <summary>
        /// Read-only folder string returned as a BSTR.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern string get_Folder();
        
        /// <summary>
        /// Struct marshaling unpacks a VARIANT into object. The caller should test the runtime type
        /// of the result before casting it, for example to DateTime.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern object get_DateSaved();
        
        /// <summary>
        /// Date printed, returned as a VARIANT like DateSaved, with the same type check needed
        /// before use.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern object get_DatePrinted();
        
        /// <summary>
        /// Date exported, also returned through VARIANT marshaling as object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern object get_DateExported();

		/// <summary>
		/// CreatePreview takes no arguments. Any preview it produces is held inside the COM object.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void CreatePreview();

		/// <summary>
		/// Counterpart of CreatePreview that deletes the preview. Neither method returns anything.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void DeletePreview();

        /// <summary>
        /// Read-only flag for a saved preview, using default Boolean marshaling.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern bool get_HasPreviewSaved();
        
        /// <summary>
        /// Read-only flag for a preview waiting to be saved. It is separate from
        /// get_HasPreviewSaved and read by its own call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern bool get_HasPreviewToSave();
        
        /// <summary>
        /// Sets the document version from an esriArcGISVersion enum passed by value. The setter is
        /// declared before its getter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern void set_DocumentVersion([System.Runtime.InteropServices.InAttribute()] ESRI.ArcGIS.esriSystem.esriArcGISVersion docVersion);
        
        /// <summary>
        /// Returns the document version enum, paired with set_DocumentVersion.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.esriSystem.esriArcGISVersion get_DocumentVersion();

        /// <summary>
        /// Count of data graphs held by the document. It pairs with get_DataGraph to walk the
        /// collection, and the index range is decided by the COM object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern int get_DataGraphCount();
        
        /// <summary>
        /// Fetches one graph by int index as IDataGraphBase. The index is not checked on the
        /// managed side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.Carto.IDataGraphBase get_DataGraph([System.Runtime.InteropServices.InAttribute()] int Index);
        
        /// <summary>
        /// Removes the given graph, passed as an in-only interface pointer, from the document's
        /// collection.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void RemoveDataGraph([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.Carto.IDataGraphBase graph);
        
        /// <summary>
        /// Adds a graph to the collection, passed as an in-only interface pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void AddDataGraph([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.Carto.IDataGraphBase graph);
        
        /// <summary>
        /// Clears every data graph in one call, unlike RemoveDataGraph, which takes a single graph.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void RemoveAllDataGraphs();
    }
    
    /// <summary>
    /// Proxy for a creatable COM class that holds a current selected layer for the effects toolbar
    /// through IDDDToolbarEnvironment. It exposes no class interface, so its members are reached
    /// through that interface or the public externs below.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.GuidAttribute("80E3F11D-C4BB-11D4-B27E-00508BCDDE28")]
    public class SxEffectsToolbarEnvironmentClass : SxEffectsToolbarEnvironment, ESRI.ArcGIS.Analyst3DUI.IDDDToolbarEnvironment {
        
        /// <summary>
        /// Reads the current selected layer as an ILayer wrapper.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern ESRI.ArcGIS.Carto.ILayer get_CurrentSelectedLayer();
        
        /// <summary>
        /// Sets the current selected layer. The layer goes to the COM object as an in-only
        /// interface pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        public virtual extern void set_CurrentSelectedLayer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] ESRI.ArcGIS.Carto.ILayer ppLayer);
    }
    
    /// <summary>
    /// Proxy for a creatable contents view. ComSourceInterfaces names IActiveViewEvents as its
    /// outgoing interface, with the usual \0 and double \0 ending, so handlers added through
    /// IActiveViewEvents_Event are connected to it. The class also implements ISxContentsView and
    /// IComPropertySheetEvents.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.GuidAttribute("BB07DB50-E57B-11D3-9F74-00C04F6BC619")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("ESRI.ArcGIS.Carto.IActiveViewEvents, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=n" +
        "eutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [System.Runtime.InteropServices.ComImport()]
    public class TOCSxCatalogViewClass : TOCSxCatalogView, ISxContentsView, IActiveViewEvents_Event, ESRI.ArcGIS.SystemUI.IComPropertySheetEvents {
        
        /// <summary>
        /// Paired with Deactivate. The parent window handle is passed as a 32-bit int under the
        /// OLE_HANDLE alias, and the document arrives as an ISxDocument interface pointer, which
        /// gives the view the document it shows.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Activate([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("esriSystem.OLE_HANDLE")] int parentHWnd, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] ISxDocument document);
        
        /// <summary>
        /// Counterpart of Activate. It takes no arguments, so it acts on whatever the view was
        /// given at activation.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Deactivate();
        
        /// <summary>
        /// The item is marshaled as a VARIANT. Callers may pass any value that converts to one, and
        /// the COM object decides what it refreshes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Refresh([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object item);
        
        /// <summary>
        /// Adds an item, passed as a VARIANT, to the view's selected items.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void AddToSelectedItems([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object item);
        
        /// <summary>
        /// Removes an item, passed as a VARIANT, from the selected items. It pairs with
        /// AddToSelectedItems.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void RemoveFromSelectedItems([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object item);
        
        /// <summary>
        /// Comes from IComPropertySheetEvents and signals that property sheet changes were applied.
        /// It takes no arguments and returns nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnApply();
    }
}
