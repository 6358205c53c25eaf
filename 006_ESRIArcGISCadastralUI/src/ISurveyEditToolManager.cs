/*
 * Declares a single-method COM interface, reached through IUnknown, whose call asks the native
 * side to select the survey edit tool.
 */
namespace ESRI.ArcGIS.CadastralUI;

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

[ComImport]
[Guid("F84206B7-84C5-4880-8B1B-A3E125840898")]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
public interface ISurveyEditToolManager {
    [MethodImpl(MethodImplOptions.InternalCall)]
    void SelectSurveyEditTool();
}
