/*
 * Declares a managed wrapper for a COM class that represents a cadastral plan. Every member is an
 * extern InternalCall method, so the CLR forwards each call to the COM object created from the
 * class GUID and marshals arguments and results across the boundary. Most members are get_/set_
 * pairs that read and write plan values such as name, dates, surveyor, units, display options and
 * flags. GetProperty, SetProperty, AddProperty and AttributeNames give name-keyed access to
 * further attributes. The class declares no fields, so the values live in the COM object rather
 * than in managed code.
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
    /// ComImport binds the class to the COM coclass with this GUID, so constructing it creates the
    /// COM object. ClassInterfaceType.None means no class interface is generated, so COM clients
    /// reach these members only through the interfaces in the base list.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("9B69B6E0-940E-450D-93BA-D092E71EED25")]
    public class CEPlanFeatureClass : CEPlanFeature, ICadastralFeature, IGSPlan, IGSAttributes
    {

        /// <summary>
        /// SpecialName marks this and the other get_/set_ methods as property accessors for the
        /// interfaces' properties. Id has no setter in this class, so it is read-only here, while
        /// DatabaseId can be both read and written.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual int get_Id();

        /// <summary>
        /// BStr marshaling turns the COM BSTR result into a managed string; Surveyor, Company and
        /// Description below work the same way.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string get_Name();

        /// <summary>
        /// Struct marshaling of an object return unwraps the COM VARIANT into a boxed managed
        /// value. Callers must check or cast its runtime type before treating it as a date, and
        /// LegalDate below behaves the same way.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Struct)]
        public extern virtual object get_SurveyDate();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Struct)]
        public extern virtual object get_LegalDate();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string get_Surveyor();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string get_Company();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string get_Description();

        /// <summary>
        /// The unit, format and line-parameter getters carry enum values as integers across the
        /// boundary, and managed code does not reject a number outside the enum's declared members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual esriDirectionUnits get_AngleUnits();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual esriCadastralAreaUnits get_AreaUnits();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual esriCadastralDistanceUnits get_DistanceUnits();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual esriDirectionType get_DirectionFormat();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual esriCadastralLineParameters get_LineParameters();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual bool get_DistanceAtGround();

        /// <summary>
        /// The factor arrives as a plain double; no range is enforced on the managed side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual double get_CombinedGridFactor();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual bool get_TrueMid();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual int get_Accuracy();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual int get_DatabaseId();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual bool get_Locked();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual bool get_InternalAngles();

        /// <summary>
        /// Setter arguments are marked In, so data flows one way into the COM object. The managed
        /// string is marshaled into a BSTR for the duration of the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_Name([In, MarshalAs(UnmanagedType.BStr)] string Name);

        /// <summary>
        /// The date is passed as a VARIANT built from whatever object the caller supplies. The COM
        /// side decides which variant types it accepts, and a failed HRESULT surfaces in managed
        /// code as an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_SurveyDate([In, MarshalAs(UnmanagedType.Struct)] object date);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_LegalDate([In, MarshalAs(UnmanagedType.Struct)] object date);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_Surveyor([In, MarshalAs(UnmanagedType.BStr)] string Name);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_Company([In, MarshalAs(UnmanagedType.BStr)] string Name);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_Description([In, MarshalAs(UnmanagedType.BStr)] string Description);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_AngleUnits([In] esriDirectionUnits units);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_AreaUnits([In] esriCadastralAreaUnits units);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_DistanceUnits([In] esriCadastralDistanceUnits units);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_DirectionFormat([In] esriDirectionType format);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_LineParameters([In] esriCadastralLineParameters format);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_DistanceAtGround([In] bool atGround);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_CombinedGridFactor([In] double Scale);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_TrueMid([In] bool TrueMid);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_Accuracy([In] int Accuracy);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_DatabaseId([In] int Id);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_Locked([In] bool Status);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public extern virtual void set_InternalAngles([In] bool pMode);

        /// <summary>
        /// GetProperty resolves an attribute by its name inside the COM object and returns the
        /// value as a boxed VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public extern virtual object GetProperty([In, MarshalAs(UnmanagedType.BStr)] string Name);

        /// <summary>
        /// SetProperty and AddProperty share the same name-plus-VARIANT signature. How each treats
        /// a name that already exists or is absent is decided by the COM object, not by these
        /// declarations.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public extern virtual void SetProperty([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.Struct)] object var);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public extern virtual void AddProperty([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.Struct)] object var);

        /// <summary>
        /// Attribute names come back as an IEnumBSTR COM enumerator rather than a managed
        /// collection, so callers step through it with that interface to list the keys usable with
        /// GetProperty and SetProperty.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        public extern virtual IEnumBSTR get_AttributeNames();
    }
}
