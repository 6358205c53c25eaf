/*
 * Declares the COM callback interface fired around fabric editing: layer and job changes, start,
 * and the before- and after-stop points.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using ESRI.ArcGIS;
    using ESRI.ArcGIS.Carto;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("FB267795-8D42-41A1-B8A5-232739128DA9"), TypeLibType(TypeLibTypeFlags.FOleAutomation), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ICadastralEditorEvents
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnFabricLayerChanged([In, MarshalAs(UnmanagedType.Interface)] ICadastralFabricLayer pFabricLayer);
        /// <summary>
        /// The job name is marshaled as a BSTR and arrives as a managed string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnJobChanged([In, MarshalAs(UnmanagedType.BStr)] string job);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnStartEditingFabric();
        /// <summary>
        /// Save repeats the flag passed to StopEditingFabric, and this call comes before
        /// OnAfterStopEditingFabric.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnBeforeStopEditingFabric([In] bool Save);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnAfterStopEditingFabric();
    }
}
