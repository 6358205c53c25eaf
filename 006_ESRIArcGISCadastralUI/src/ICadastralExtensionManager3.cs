/*
 * Declares a vtable-only COM interface exposing one read-only property that returns the plan
 * directory object.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("4F05A7BB-421C-4578-9254-D3206E13E413"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface ICadastralExtensionManager3
    {
        /// <summary>
        /// The getter is the only member; its result is marshaled as a COM interface pointer typed
        /// IPlanDirectory.
        /// </summary>
        [DispId(0x60010000)]
        IPlanDirectory PlanDirectory { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; }
    }
}
