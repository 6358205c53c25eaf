/*
 * Declares the managed wrapper for a creatable COM class. Every member is extern with
 * InternalCall, so the runtime forwards each call to the COM object named by the class GUID, and
 * no logic runs in C#. With ClassInterfaceType.None no class interface is generated, so callers
 * reach the object through VectorizationStyle, IVectorizationStyle, stream persistence or cloning.
 */
using ESRI.ArcGIS.esriSystem;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcScan
{
    /// <summary>
    /// Summary description for VectorizationStyleClass.
    /// </summary>
    [ComImport]
    [Guid("8120217F-5C6F-45A0-9F6E-1B6A5FBCF028")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    public class VectorizationStyleClass : VectorizationStyle, IVectorizationStyle, IPersistStream, IPersist, IClone
    {

        #region IPersistStream 

        /// <summary>
        /// This public method serves IPersistStream. The explicit IPersist member below is a
        /// separate slot, used when the caller holds an IPersist reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetClassID(out System.Guid pClassID);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void IsDirty();

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Load([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IStream pstm);

        /// <summary>
        /// fClearDirty is a COM-style int; a nonzero value asks the object to clear its dirty state
        /// after writing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Save([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IStream pstm, [In] int fClearDirty);

        /// <summary>
        /// The size comes back as a _ULARGE_INTEGER struct through the out parameter, not as a
        /// return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetSizeMax(out ESRI.ArcGIS.esriSystem._ULARGE_INTEGER pcbSize);

        #endregion

        #region IPersist

        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IPersist.GetClassID(out System.Guid pClassID);

        #endregion

        #region IClone

        /// <summary>
        /// The copy comes back as an IClone interface pointer and must be cast to the interface the
        /// caller needs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IClone Clone();

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Assign([In, MarshalAs(UnmanagedType.Interface)] IClone src);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool IsEqual([In, MarshalAs(UnmanagedType.Interface)] IClone other);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool IsIdentical([In, MarshalAs(UnmanagedType.Interface)] IClone other);

        #endregion
    }

}
