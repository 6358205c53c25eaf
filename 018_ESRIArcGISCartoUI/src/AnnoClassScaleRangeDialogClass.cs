/*
 * Wraps a COM scale-range dialog coclass and forwards its extern members to COM. A public DoModal
 * takes the initial minimum and maximum scales and a window handle.
 */
namespace ESRI.ArcGIS.CartoUI
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("E9612330-C5E4-40D8-82F0-3479AD382717"), TypeLibType(TypeLibTypeFlags.FCanCreate), ComImport, ClassInterface(ClassInterfaceType.None)]
    public class AnnoClassScaleRangeDialogClass : ESRI.ArcGIS.CartoUI.AnnoClassScaleRangeDialog, ILabelScaleRangeDialog2, ILabelScaleRangeDialog
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool DoModal([In] double initialMinimumScale, [In] double initialMaximumScale, [In, ComAliasName("esriSystem.OLE_HANDLE")] int hwnd);

		/// <summary>
		/// Explicit implementations are reachable only through an ILabelScaleRangeDialog2
		/// reference. That includes this DoModal and the MinimumScale and MaximumScale getters, so
		/// the scales must be read through that interface.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		extern bool ILabelScaleRangeDialog2.DoModal([In] double initialMinimumScale, [In] double initialMaximumScale, [In, ComAliasName("esriSystem.OLE_HANDLE")] int hwnd);
		extern double ILabelScaleRangeDialog2.MaximumScale { [MethodImpl(MethodImplOptions.InternalCall)] get; }
		extern double ILabelScaleRangeDialog2.MinimumScale { [MethodImpl(MethodImplOptions.InternalCall)] get; }
    }
}
