/*
 * Declares a COM event interface for stylesheet changes together with a matching delegate.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{
    [Guid("43390CCD-5906-4C57-81FD-7A2F95A7A84E")]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport]
    public interface IMetadataEvents
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnStylesheetChanged([In][MarshalAs(UnmanagedType.BStr)] string Stylesheet);
    }

    /// <summary>
    /// ComVisible(false) keeps the delegate out of COM; its single BSTR parameter mirrors
    /// OnStylesheetChanged so a handler can be bound to that event.
    /// </summary>
    [ComVisible(false)]
    public delegate void IMetadataEvents_OnStylesheetChangedEventHandler([In][MarshalAs(UnmanagedType.BStr)] string Stylesheet);
}
