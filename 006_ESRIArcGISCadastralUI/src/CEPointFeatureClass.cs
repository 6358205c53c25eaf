/*
 * Declares a managed wrapper for a COM class that represents a cadastral point. Each member is an
 * extern InternalCall method, so the CLR forwards the call to the COM object created from the
 * class GUID and marshals values across the boundary. Getters read coordinates, identifiers,
 * category, legal dates, type and status flags, and setters write most of them. GetProperty,
 * SetProperty, AddProperty and AttributeNames provide name-keyed attribute access. No fields are
 * declared, so point state lives in the COM object.
 */
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.GeoDatabaseExtensions;
using ESRI.ArcGIS.GeoSurvey;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security;

namespace ESRI.ArcGIS.CadastralUI
{


    /// <summary>
    /// As with the plan class, ComImport ties construction to this GUID. ClassInterfaceType.None
    /// exposes the members only through ICadastralFeature, IGSPoint and IGSAttributes.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("11F349CE-E776-42D7-A8D6-1E73A80C7EA8")]
    public class CEPointFeatureClass : CEPointFeature, ICadastralFeature, IGSPoint, IGSAttributes
    {

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual int get_Id();

        /// <summary>
        /// X, Y and Z are plain doubles with no range or NaN check on the managed side. Each
        /// coordinate has its own setter, so the three can be written independently.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual double get_X();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual double get_Y();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual double get_Z();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual int get_DatabaseId();

        /// <summary>
        /// Category crosses the boundary as an enum, so an integer outside its declared members is
        /// not rejected here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual esriCadastralPointCategory get_Category();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual bool get_Historical();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string get_Name();

        /// <summary>
        /// Both legal dates come back as boxed VARIANT values whose runtime type callers must
        /// check. No ordering between start and end is enforced in managed code.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Struct)]
        public extern virtual object get_LegalStartDate();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Struct)]
        public extern virtual object get_LegalEndDate();

        /// <summary>
        /// Type is a raw int rather than an enum, so no type in this class describes its valid
        /// values.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual int get_Type();

        /// <summary>
        /// Convergence, Scale and LockedStatus have getters but no setters here, so they are
        /// read-only through this class.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual double get_Convergence();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual double get_Scale();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual bool get_LockedStatus();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual bool get_IsCenterPoint();

        /// <summary>
        /// Unlike the plan class, the point declares set_Id, so both Id and DatabaseId are writable
        /// on a point.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_Id([In] int pId);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_X([In] double pX);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_Y([In] double pY);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_Z([In] double pZ);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_DatabaseId([In] int pId);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_Category([In] esriCadastralPointCategory cat);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_Historical([In] bool hist);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_Name([In, MarshalAs(UnmanagedType.BStr)] string pName);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_LegalStartDate([In, MarshalAs(UnmanagedType.Struct)] object date);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_LegalEndDate([In, MarshalAs(UnmanagedType.Struct)] object date);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_Type([In] int pType);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_IsCenterPoint([In] int Status);

        /// <summary>
        /// GetProperty resolves an attribute by name inside the COM object and returns it as a
        /// boxed VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public extern virtual object GetProperty([In, MarshalAs(UnmanagedType.BStr)] string Name);

        /// <summary>
        /// SetProperty and AddProperty share a name-plus-VARIANT signature. Their handling of
        /// existing or absent names is left to the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public extern virtual void SetProperty([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.Struct)] object var);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public extern virtual void AddProperty([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.Struct)] object var);

        /// <summary>
        /// The returned IEnumBSTR is a COM enumerator, so callers iterate it through that interface
        /// to list the names accepted by GetProperty.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        public extern virtual IEnumBSTR get_AttributeNames();
    }
}
