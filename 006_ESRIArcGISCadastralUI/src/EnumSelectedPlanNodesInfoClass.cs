/*
 * Wraps a COM enumerator over selected plan node info objects, so managed code can add, remove,
 * clear and step through entries. Every member is an extern InternalCall with no managed body;
 * calls go to the COM object that the runtime creates from the class GUID.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using ESRI.ArcGIS;
    using ESRI.ArcGIS.esriSystem;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterfaceType.None means no class interface is generated, so callers reach these
    /// members only through the listed interfaces.
    /// </summary>
    [ComImport, Guid("7FC0B99C-9AFF-4168-86D6-531E5681DDF2"), ClassInterface(ClassInterfaceType.None)]
    public class EnumSelectedPlanNodesInfoClass : EnumSelectedPlanNodesInfo, IEnumCESelectedPlanNodesInfo, IEnumSelectedPlanNodesInfo
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Add([MarshalAs(UnmanagedType.Interface), In] ISelectedPlanNodeInfo pPlanNodeInfo);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Delete([MarshalAs(UnmanagedType.Interface), In] ISelectedPlanNodeInfo pPlanNodeInfo);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Empty();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Reset();

        /// <summary>
        /// The result comes back as a COM interface pointer, typed as ISelectedPlanNodeInfo.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ISelectedPlanNodeInfo Next();
    }
}
