/*
 * Declares the IUnknown-based callback interface for the survey edit dialog, which is told of an
 * OK click, a cancel, a clear-all, and an edit of one point given by index and point ID.
 */
namespace ESRI.ArcGIS.CadastralUI;

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

[ComImport]
[Guid("62DDA9A9-57F9-4EDD-8B3B-BB04170DD97D")]
[TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FHidden)]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
public interface ISurveyEditDlgEvents {
    [MethodImpl(MethodImplOptions.InternalCall)]
    void OnClickedOK();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    void OnCancel();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    void OnClearAll();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    void OnEditPoint([In] int Index, [In] int ptID);
}
