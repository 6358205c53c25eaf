/*
 * Declares a vtable-only COM event interface with one notification for a change of the current
 * method; its implementer is called back through this slot.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using ESRI.ArcGIS;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("F514A069-BD4F-4456-9FA0-A838F41F669B"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface IBuildEvents
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnCurrentMethodChanged();
    }
}
