/*
 * Declares three runtime callable wrappers, one per COM class GUID, and each declares the same six
 * IBuildMethod members as extern InternalCall stubs whose bodies run in native code. The three
 * classes differ only in their GUID and in their own IParcelDivision interface. Activate is the
 * only member with an argument, and Execute is the only one that returns a value. Interface
 * arguments cross the boundary as COM pointers through MarshalAs(Interface).
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Framework;
using ESRI.ArcGIS.ArcMapUI;
using ESRI.ArcGIS.Editor;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.Geometry;
using ESRI.ArcGIS.GeoSurvey;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.GeoDatabaseExtensions;
using ESRI.ArcGIS.Cadastral;
using ESRI.ArcGIS.SystemUI;

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// Summary description ParcelDivisionEqualAreaMethod .
	/// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("8E194B72-01DF-4BF6-A34D-EDA0A534B494")]
    public class ParcelDivisionEqualAreaMethodClass : ParcelDivisionEqualAreaMethod, IBuildMethod, IBuildMethod2, IParcelDivisionEqualAreaMethod, IBuildMethodUI
	{
		#region IBuildMethod, IBuildMethod2 members
        /// <summary>
        /// Receives another IBuildMethod as oldMethod, marshaled as a COM interface.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void Activate([In] [MarshalAs(UnmanagedType.Interface)]IBuildMethod oldMethod);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void Deactivate();
        /// <summary>
        /// Reports its outcome as a bool, and Undo, Reset and BuildCompleted take nothing and
        /// return nothing.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern bool Execute();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void Undo();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void Reset();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void BuildCompleted();

        #endregion
    }

    /// <summary>
    /// Summary description ParcelDivisionEqualParts Method.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("855088B1-FC74-4BDF-B776-480CEB66B248")]
    public class ParcelDivisionEqualPartsMethodClass : ParcelDivisionEqualPartsMethod, IBuildMethod, IBuildMethod2, IParcelDivisionEqualPartsMethod, IBuildMethodUI
	{
		#region IBuildMethod, IBuildMethod2 members
        /// <summary>
        /// Same signature as the equal-area class, so an IBuildMethod reference treats all three
        /// classes alike.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void Activate([In] [MarshalAs(UnmanagedType.Interface)]IBuildMethod oldMethod);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void Deactivate();
        /// <summary>
        /// Returns a bool like the other two Execute methods.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern bool Execute();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void Undo();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void Reset();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void BuildCompleted();

        #endregion
    }

    /// <summary>
    /// Summary description ParcelDivisionEqualWidth Method.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("662687ED-EDDA-4AF4-B35D-49BA44183609")]
    public class ParcelDivisionEqualWidthMethodClass : ParcelDivisionEqualWidthMethod, IBuildMethod, IBuildMethod2, IParcelDivisionEqualWidthMethod, IBuildMethodUI
	{
		#region IBuildMethod, IBuildMethod2 members
        /// <summary>
        /// Identical IBuildMethod declaration for the equal-width class.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void Activate([In] [MarshalAs(UnmanagedType.Interface)]IBuildMethod oldMethod);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void Deactivate();
        /// <summary>
        /// Returns a bool like the other two Execute methods.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern bool Execute();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void Undo();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void Reset();
        /// <summary>
        /// Last of the six shared members, taking no arguments.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void BuildCompleted();

        #endregion
    }
}
