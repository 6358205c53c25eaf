/*
 * Implements ICadastralPacketEvents by passing each of its five callbacks to a matching public
 * delegate field, one field per callback, so the code holding the sink chooses which packet events
 * it handles. A callback whose field is still null returns without doing anything. The boolean and
 * enumerator arguments go to the delegate unchanged, and m_dwCookie is only set to zero here.
 */
using System.Runtime.InteropServices;
using ESRI.ArcGIS;

namespace ESRI.ArcGIS.CadastralUI
{
    /// <summary>
    /// ClassInterfaceType.None stops COM from generating a class interface, so COM callers reach
    /// the sink only through ICadastralPacketEvents; FHidden hides the type from type library
    /// browsers.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class ICadastralPacketEvents_SinkHelper : ICadastralPacketEvents
    {
        public ICadastralPacketEvents_PacketOpenedEventHandler m_PacketOpenedDelegate;
        public ICadastralPacketEvents_BeforePacketCloseEventHandler m_BeforePacketCloseDelegate;
        public ICadastralPacketEvents_AfterPacketCloseEventHandler m_AfterPacketCloseDelegate;
        public ICadastralPacketEvents_ParcelSelectionChangedEventHandler m_ParcelSelectionChangedDelegate;
        public ICadastralPacketEvents_PlanSelectionChangedEventHandler m_PlanSelectionChangedDelegate;
        public int m_dwCookie;

        public void PacketOpened()
        {
            if (m_PacketOpenedDelegate != null)
            {
                m_PacketOpenedDelegate();
                return;
            }
        }
        public void BeforePacketClose(bool A_1)
        {
            if (m_BeforePacketCloseDelegate != null)
            {
                m_BeforePacketCloseDelegate(A_1);
                return;
            }
        }
        public void AfterPacketClose(bool A_1)
        {
            if (m_AfterPacketCloseDelegate != null)
            {
                m_AfterPacketCloseDelegate(A_1);
                return;
            }
        }
        /// <summary>
        /// The parcel enumerator is handed on as received; the sink does not iterate it.
        /// </summary>
        public void ParcelSelectionChanged(ESRI.ArcGIS.GeoSurvey.IEnumGSParcels A_1)
        {
            if (m_ParcelSelectionChangedDelegate != null)
            {
                m_ParcelSelectionChangedDelegate(A_1);
                return;
            }
        }
        public void PlanSelectionChanged(ESRI.ArcGIS.GeoSurvey.IEnumGSPlans A_1)
        {
            if (m_PlanSelectionChangedDelegate != null)
            {
                m_PlanSelectionChangedDelegate(A_1);
                return;
            }
        }

        internal ICadastralPacketEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_PacketOpenedDelegate = null;
            m_BeforePacketCloseDelegate = null;
            m_AfterPacketCloseDelegate = null;
            m_ParcelSelectionChangedDelegate = null;
            m_PlanSelectionChangedDelegate = null;
        }
    }
}
