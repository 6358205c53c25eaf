/*
 * Declares two COM-imported classes whose members have no managed bodies. Each extern member is
 * marked InternalCall, so the runtime forwards the call to the COM object created from the class
 * Guid. GxLocatorClass puts one catalog item behind many interfaces at once: naming, UI images and
 * menus, editing, properties, paste, data elements and metadata. GxLocatorFactoryClass takes a
 * parent directory and a set of file names and answers whether child objects exist and which ones.
 * Marshaling attributes fix how values cross the boundary: strings as BSTR, objects as COM
 * interface pointers, and object values as VARIANT.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.Catalog;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;

namespace ESRI.ArcGIS.LocationUI
{
    /// <summary>
    /// ComImport with this Guid makes `new GxLocatorClass()` create the COM object with that CLSID,
    /// and FCanCreate marks it creatable. ClassInterfaceType.None means no class interface is
    /// generated, so callers reach members through the listed interfaces.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("050FF00C-49F3-11D3-9F51-00C04F6BDF06")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport]
    public class GxLocatorClass : GxLocator, IGxLocator, IGxObject, IGxObjectUI, IGxObjectEdit, IGxObjectProperties, IGxPasteTarget, IGxDatabaseExtensionCompare, IGxDataElement, IGxDataElementHelper, IMetadata
    {
        #region IGxLocator Members

        /// <summary>
        /// Has both a getter and a setter; the setter's In attribute marshals the interface pointer
        /// only into the COM object, not back out.
        /// </summary>
        public virtual extern ILocatorName LocatorName
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In, MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Getter only: the locator can be read from this object but not assigned through it.
        /// </summary>
        public virtual extern ILocator Locator
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        #endregion IGxLocator Members

        #region IGxObject Members

        public virtual extern string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        public virtual extern string FullName
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        public virtual extern string BaseName
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        public virtual extern string Category
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        public virtual extern IGxObject Parent
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        public virtual extern UID ClassID
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        public virtual extern IName InternalObjectName
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// With default COM marshaling, this bool crosses the boundary as a VARIANT_BOOL, as do the
        /// other bool returns in both classes.
        /// </summary>
        public virtual extern bool IsValid
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Takes the parent object and the catalog together, while Detach takes no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Attach([In, MarshalAs(UnmanagedType.Interface)] IGxObject Parent, [In, MarshalAs(UnmanagedType.Interface)] IGxCatalog pCatalog);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Detach();

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Refresh();

        #endregion IGxObject Members

        #region IGxObjectUI Members

        /// <summary>
        /// The type library types these four image properties as OLE_HANDLE, which ComAliasName
        /// records while the managed signature exposes a plain int.
        /// </summary>
        public virtual extern int SmallImage
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("esriSystem.OLE_HANDLE")]
            get;
        }

        public virtual extern int SmallSelectedImage
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("esriSystem.OLE_HANDLE")]
            get;
        }

        public virtual extern int LargeImage
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("esriSystem.OLE_HANDLE")]
            get;
        }

        public virtual extern int LargeSelectedImage
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("esriSystem.OLE_HANDLE")]
            get;
        }

        /// <summary>
        /// ContextMenu and NewMenu return UID objects rather than menus, so callers get an
        /// identifier to resolve elsewhere.
        /// </summary>
        public virtual extern UID ContextMenu
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        public virtual extern UID NewMenu
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        #endregion IGxObjectUI Members

        #region IGxObjectEdit Members

        /// <summary>
        /// Each edit action comes with a Can query: CanRename with Rename, CanDelete with Delete.
        /// CanCopy has no matching copy method on this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool CanRename();

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Rename([In, MarshalAs(UnmanagedType.BStr)] string newShortName);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool CanDelete();

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Delete();

        /// <summary>
        /// The parent window arrives as an OLE_HANDLE marshaled as an int, in the same way the
        /// image properties come back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void EditProperties([In, ComAliasName("esriSystem.OLE_HANDLE")] int hParent);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool CanCopy();

        #endregion IGxObjectEdit Members

        #region IGxObjectProperties Members

        public virtual extern int PropertyCount
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Name and value are ref parameters marked In and Out. C# requires callers to pass
        /// assigned variables, and the COM call's results are read back through them. value travels
        /// as a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetPropByIndex([In] int index, [In, MarshalAs(UnmanagedType.BStr), Out] ref string Name, [In, MarshalAs(UnmanagedType.Struct), Out] ref object value);

        /// <summary>
        /// The object return is marshaled as a VARIANT, so the managed type of the result depends
        /// on what the COM side puts into it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object GetProperty([In, MarshalAs(UnmanagedType.BStr)] string Name);

        /// <summary>
        /// Takes the name as a BSTR and the value as a VARIANT, mirroring GetProperty.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetProperty([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.Struct)] object value);

        #endregion IGxObjectProperties Members

        #region IGxPasteTarget Members

        /// <summary>
        /// moveOperation is ref with In and Out. The caller's flag goes to the COM side, and
        /// whatever value it leaves comes back in the same variable. Paste uses the same pattern.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool CanPaste([In, MarshalAs(UnmanagedType.Interface)] IEnumName names, [In, Out] ref bool moveOperation);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool Paste([In, MarshalAs(UnmanagedType.Interface)] IEnumName names, [In, Out] ref bool moveOperation);

        #endregion IGxPasteTarget Members

        #region IGxDatabaseExtensionCompare Members

        /// <summary>
        /// A read-write interface property; the setter's In attribute sends the pointer one way
        /// only.
        /// </summary>
        public virtual extern IGxDatabaseExtension ExtensionManager
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In, MarshalAs(UnmanagedType.Interface)]
            set;
        }

        #endregion IGxDatabaseExtensionCompare Members

        #region IGxDataElement Members

        /// <summary>
        /// Returns a new IDataElement shaped by the browse options passed in.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IDataElement GetDataElement([In, MarshalAs(UnmanagedType.Interface)] IDEBrowseOptions browseOptions);

        #endregion IGxDataElement Members

        #region IGxDataElementHelper Members

        /// <summary>
        /// Both helpers return void and take the IDataElement marked In and Out, so any result is
        /// carried on the object the caller passes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void RetrieveDEFullProperties([In, Out, MarshalAs(UnmanagedType.Interface)] IDataElement dataElement);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void RetrieveDEBaseProperties([In, Out, MarshalAs(UnmanagedType.Interface)] IDataElement dataElement);

        #endregion IGxDataElementHelper Members

        #region IMetadata Members

        /// <summary>
        /// Metadata is exposed as an IPropertySet that can be read and replaced whole through the
        /// setter.
        /// </summary>
        public virtual extern IPropertySet Metadata
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In, MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Takes an esriMetadataSyncAction enum value and an int interval, both passed by value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Synchronize([In] esriMetadataSyncAction action, [In] int interval);

        #endregion IMetadata Members
    }


    /// <summary>
    /// Same creation attributes as GxLocatorClass, with its own CLSID. Callers use IGxObjectFactory
    /// and IGxObjectFactoryFileExtensions, since no class interface is generated.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("CB6B1241-FC51-11D3-9F79-00C04F8ED1C4")]
    [ComImport]
    public class GxLocatorFactoryClass : GxLocatorFactory, IGxObjectFactory, IGxObjectFactoryFileExtensions
    {
        #region IGxObjectFactory Members

        /// <summary>
        /// Setter only: the catalog can be assigned but not read back. Unlike the other setters in
        /// this document, its parameter has no In attribute.
        /// </summary>
        public virtual extern IGxCatalog Catalog
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        public virtual extern string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// HasChildren and GetChildren take the same pair of arguments, a parent directory as a
        /// BSTR and an IFileNames set. One returns a bool; the other returns an IEnumGxObject of
        /// results.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool HasChildren([In, MarshalAs(UnmanagedType.BStr)] string parentDir, [In, MarshalAs(UnmanagedType.Interface)] IFileNames fileNames);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IEnumGxObject GetChildren([In, MarshalAs(UnmanagedType.BStr)] string parentDir, [In, MarshalAs(UnmanagedType.Interface)] IFileNames fileNames);

        #endregion

        #region IGxObjectFactoryFileExtensions Members

        /// <summary>
        /// Both extension properties are read-only BSTR strings; their content format is set by the
        /// COM object.
        /// </summary>
        public virtual extern string RelevantExtensions
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        public virtual extern string ActivationExtensions
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        #endregion
    }
}
