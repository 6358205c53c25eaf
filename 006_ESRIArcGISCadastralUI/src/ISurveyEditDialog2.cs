/*
 * Declares a hidden COM interface, reached through IUnknown, whose only member is a read-only
 * DrawFeedback flag fetched from the native object.
 */
namespace ESRI.ArcGIS.CadastralUI;

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

[ComImport]
[Guid("43EC6DA3-B8E8-4830-AF69-419708CEAB70")]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
[TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FHidden)]
public interface ISurveyEditDialog2 {
    [DispId(1610678272)]
    bool DrawFeedback { [MethodImpl(MethodImplOptions.InternalCall)] get; }
}
