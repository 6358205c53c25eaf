/*
 * Declares the COM contract for starting and stopping fabric editing and for blocking the
 * undo/redo stack.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("B6B0419E-DB3D-49B6-AE04-4C90830C56F6"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface ICadastralEditor
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void StartEditingFabric();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void StopEditingFabric([In] bool Save);
        /// <summary>
        /// A bool flag toggles the block on or off, so the same method both sets and lifts it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BlockUndoRedoStack([In] bool block);
    }
}
