/*
 * Wraps NITFMetadataHelperModel with a one-time cleanup guard. Dispose sends both the explicit
 * path (disposing true) and the finalizer path (false) through a private hook, which calls Cleanup
 * only if it has not already run. Each path then hands off to the base Dispose with the same flag.
 * Setting the native helper pointer is refused once the model is initialized.
 */
using System.Runtime.InteropServices;

namespace ESRI.SensorModel.CSM.Model
{
    public class NCDRDNITFMetadataHelperModel : NITFMetadataHelperModel
    {
        /// <summary>
        /// Set only after base.Cleanup returns, so later calls from either dispose path do nothing.
        /// </summary>
        private bool m_NCDRDNITFMetadataHelperModelCleaned = false;
        
        public NCDRDNITFMetadataHelperModel()
        {
            this.m_NCDRDNITFMetadataHelperModelCleaned = false;
        }

        private void OnDispose()
        {
            if (!this.m_NCDRDNITFMetadataHelperModelCleaned)
                this.Cleanup();
        }

        private void OnFinalize()
        {
            if (!this.m_NCDRDNITFMetadataHelperModelCleaned)
                this.Cleanup();
        }

        public override void Cleanup()
        {
            if (!this.m_NCDRDNITFMetadataHelperModelCleaned)
            {
                base.Cleanup();

                this.m_NCDRDNITFMetadataHelperModelCleaned = true;
            }
        }

        public override void CleanupUnmanagedResources()
        {
            base.CleanupUnmanagedResources();
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public override unsafe bool SetNativeNITFMetadataHelper(NITFMetadataHelper** aNativeISDHelper)
        {
            // Once m_initialized is true, false is returned and the base is not called; otherwise
            // the base decides.
            if (!this.m_initialized)
                return base.SetNativeNITFMetadataHelper(aNativeISDHelper);
            else
                return false;
        }

        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
        protected override void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            if (disposing)
            {
                try
                {
                    // The finally block makes base.Dispose(true) run even if cleanup throws.
                    this.OnDispose();
                }
                finally
                {
                    base.Dispose(true);
                }
            }
            else
            {
                try
                {
                    // On the finalizer path the same guard applies, and base.Dispose(false) still
                    // runs if cleanup throws.
                    this.OnFinalize();
                }
                finally
                {
                    base.Dispose(false);
                }
            }

        }
    }
}
