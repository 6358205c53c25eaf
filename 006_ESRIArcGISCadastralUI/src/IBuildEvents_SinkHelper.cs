/*
 * Forwards the single IBuildEvents callback, OnCurrentMethodChanged, to the delegate stored in the
 * public field, and does nothing when that field is null.
 */
using System.Runtime.InteropServices;
using ESRI.ArcGIS;

namespace ESRI.ArcGIS.CadastralUI
{
    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class IBuildEvents_SinkHelper : IBuildEvents
    {
        public IBuildEvents_OnCurrentMethodChangedEventHandler m_OnCurrentMethodChangedDelegate;
        public int m_dwCookie;

        public void OnCurrentMethodChanged()
        {
            if (m_OnCurrentMethodChangedDelegate != null)
            {
                m_OnCurrentMethodChangedDelegate();
                return;
            }
        }

        /// <summary>
        /// Internal, so only this assembly constructs the sink; it starts with no handler and a
        /// zero cookie.
        /// </summary>
        internal IBuildEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnCurrentMethodChangedDelegate = null;
        }
    }
}
