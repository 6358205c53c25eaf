/*
 * Keeps a pointer to a native NITF metadata helper for the model classes.
 * SetNativeNITFMetadataHelper stores it and sets m_initialized, and Cleanup, Dispose and the
 * finalizer all clear both through the virtual CleanupUnmanagedResources, which subclasses can
 * extend. m_disposed lets the Dispose path run cleanup once per instance.
 */
using System;
using System.Runtime.InteropServices;

namespace ESRI.SensorModel.CSM.Model
{
    /// <summary>
    /// Holds the native NITF metadata helper for the model classes. The helper is attached once,
    /// through SetNativeNITFMetadataHelper, and released by Cleanup or Dispose.
    /// </summary>
    public class NITFMetadataHelperModel : IDisposable
    {
        protected bool m_initialized = false;

        private unsafe NITFMetadataHelper* m_nativeNITFMetadataHelper = null;

        private bool m_disposed = false;

        ~NITFMetadataHelperModel()
        {
            this.Dispose(false);
        }

        public virtual void Cleanup()
        {
            this.CleanupUnmanagedResources();
        }

        public virtual unsafe void CleanupUnmanagedResources()
        {
            // Only the stored pointer is dropped; nothing is freed through it here.
            this.m_nativeNITFMetadataHelper = null;
            this.m_initialized = false;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public virtual unsafe bool SetNativeNITFMetadataHelper(NITFMetadataHelper** aNativeISDHelper)
        {
            // Both levels must be non-null; otherwise the held pointer and flag stay as they were
            // and false is returned.
            if (aNativeISDHelper == null || *aNativeISDHelper == null)
                return false;

            this.m_nativeNITFMetadataHelper = *aNativeISDHelper;
            this.m_initialized = true;
            return true;
        }

        protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            if (!this.m_disposed)
            {
                this.Cleanup();
                this.m_disposed = true;
            }
        }

        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }
    }
}
