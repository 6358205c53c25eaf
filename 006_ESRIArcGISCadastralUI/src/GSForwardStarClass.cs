/*
 * Wraps a COM object that answers two queries over point ids: the line joining two points, and a
 * path derived from a source path.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using ESRI.ArcGIS.esriSystem;
    using ESRI.ArcGIS.GeoSurvey;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("5B7246D9-44F0-4BD7-8C11-3439DEF6D453"), ClassInterface(ClassInterfaceType.None), ComImport]
    public class GSForwardStarClass : GSForwardStar, IGSForwardStar
    {
        /// <summary>
        /// ppGSLine is passed in and out, so the callee can replace the reference; read it after
        /// the call, and read the bool as the method's result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool GetLine([In] int pointA, [In] int pointB, [MarshalAs(UnmanagedType.Interface), In, Out] ref IGSLine ppGSLine);

        /// <summary>
        /// SpecialName marks this as a property getter that takes an argument, so C# calls it as a
        /// method; both the input and the output are COM long arrays.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName][return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ILongArray get_ShortestPath([MarshalAs(UnmanagedType.Interface), In] ILongArray pSourcePath);
    }
}
