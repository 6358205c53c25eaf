/*
 * Passes vectorization event calls, received through IVectorizationEvents, to five public delegate
 * fields, one for each event. Subscribers assign a delegate to a field. Each handler checks its
 * field and invokes it, or does nothing if the field is null. None of the five events carries
 * arguments, so the handlers only signal that something changed.
 */
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcScan
{
      [TypeLibType(TypeLibTypeFlags.FHidden)]
      [ClassInterface(ClassInterfaceType.None)]
      public sealed class IVectorizationEvents_SinkHelper: IVectorizationEvents
      {
        /// <summary>
        /// Assigning a field with = replaces the delegate it holds, while += keeps earlier
        /// subscribers, because each handler calls only what its field holds.
        /// </summary>
        public IVectorizationEvents_OnRasterTargetChangedEventHandler m_OnRasterTargetChangedDelegate;
        public IVectorizationEvents_OnVectorizationBatchPropertiesChangedEventHandler m_OnVectorizationBatchPropertiesChangedDelegate;
        public IVectorizationEvents_OnForegroundClassIndexChangedEventHandler m_OnForegroundClassIndexChangedDelegate;
        public IVectorizationEvents_OnBackgroundValueChangedEventHandler m_OnBackgroundValueChangedDelegate;
        public IVectorizationEvents_OnForegroundValueChangedEventHandler m_OnForegroundValueChangedDelegate;
        /// <summary>
        /// The constructor sets m_dwCookie to 0, and no handler here uses it.
        /// </summary>
        public int m_dwCookie;

        public void OnRasterTargetChanged()
        {
            if (m_OnRasterTargetChangedDelegate != null)
            {m_OnRasterTargetChangedDelegate();return ;}

        }
        public void OnVectorizationBatchPropertiesChanged()
        {
            if (m_OnVectorizationBatchPropertiesChangedDelegate != null)
            {m_OnVectorizationBatchPropertiesChangedDelegate();return ;}

        }
        public void OnForegroundClassIndexChanged()
        {
            if (m_OnForegroundClassIndexChangedDelegate != null)
            {m_OnForegroundClassIndexChangedDelegate();return ;}

        }
        public void OnBackgroundValueChanged()
        {
            if (m_OnBackgroundValueChangedDelegate != null)
            {m_OnBackgroundValueChangedDelegate();return ;}

        }
        public void OnForegroundValueChanged()
        {
            if (m_OnForegroundValueChangedDelegate != null)
            {m_OnForegroundValueChangedDelegate();return ;}

        }
        /// <summary>
        /// The constructor is internal, and the null assignments repeat the fields' default values.
        /// </summary>
        internal IVectorizationEvents_SinkHelper()
        {
          m_dwCookie = 0;
          m_OnRasterTargetChangedDelegate = null;
          m_OnVectorizationBatchPropertiesChangedDelegate = null;
          m_OnForegroundClassIndexChangedDelegate = null;
          m_OnBackgroundValueChangedDelegate = null;
          m_OnForegroundValueChangedDelegate = null;
        }
    }
}
