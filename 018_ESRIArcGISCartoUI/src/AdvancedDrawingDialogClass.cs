/*
 * Wraps a COM dialog coclass whose one extern DoModal is forwarded to COM, passing the parent
 * window handle as an OLE_HANDLE-typed int and returning a bool.
 */
namespace ESRI.ArcGIS.CartoUI
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("DF63951D-0156-4849-B308-653CF4192ABF"), ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
    public class AdvancedDrawingDialogClass : ESRI.ArcGIS.CartoUI.AdvancedDrawingDialog, ESRI.ArcGIS.CartoUI.IAdvancedDrawingDialog
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool DoModal([In, ComAliasName("esriSystem.OLE_HANDLE")] int parentHWnd);
    }
}
