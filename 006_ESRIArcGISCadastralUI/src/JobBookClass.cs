/*
 * Wraps a COM class, bound by its GUID, with two extern calls that the runtime forwards to the
 * native object: a refresh and a show-or-hide toggle.
 */
namespace ESRI.ArcGIS.CadastralUI;

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

[Guid("53C7F65B-186F-4D8E-8347-E1B04A113969")]
[ClassInterface(ClassInterfaceType.None)]
[ComImport]
public class JobBookClass : JobBook, IJobBook {
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void Refresh();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void Show([In] bool Show);
}
