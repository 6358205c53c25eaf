/*
 * Declares a vtable-only COM interface that adds one parameterless completion callback alongside
 * IBuildMethod.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using ESRI.ArcGIS;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [TypeLibType(TypeLibTypeFlags.FOleAutomation), ComImport, Guid("10071DC1-E505-4DDF-8190-4F071043D092"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IBuildMethod2
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BuildCompleted();
    }
}
