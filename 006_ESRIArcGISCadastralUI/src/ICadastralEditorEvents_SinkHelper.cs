/*
 * Receives cadastral editor event callbacks through the ICadastralEditorEvents interface and
 * passes each one, with its arguments, to a matching public delegate field. A callback whose
 * delegate field is null does nothing, so events that arrive before a handler is assigned are
 * dropped without error. The internal constructor leaves every field null or zero. The fields are
 * public, so other code assigns the handlers.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using ESRI.ArcGIS.ArcMapUI;
using ESRI.ArcGIS.Cadastral;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.Framework;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.GeoDatabaseExtensions;
using ESRI.ArcGIS.Geometry;
using ESRI.ArcGIS.Editor;
using ESRI.ArcGIS.GeoSurvey;
using ESRI.ArcGIS.SystemUI;

namespace ESRI.ArcGIS.CadastralUI
{
    /// <summary>
    /// ClassInterfaceType.None exposes only the implemented event interface to COM, and
    /// TypeLibTypeFlags.FHidden keeps the class out of type-library browsers.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class ICadastralEditorEvents_SinkHelper : ICadastralEditorEvents
    {
        public ICadastralEditorEvents_OnFabricLayerChangedEventHandler m_OnFabricLayerChangedDelegate;

        public ICadastralEditorEvents_OnJobChangedEventHandler m_OnJobChangedDelegate;

        public ICadastralEditorEvents_OnStartEditingFabricEventHandler m_OnStartEditingFabricDelegate;

        public ICadastralEditorEvents_OnBeforeStopEditingFabricEventHandler m_OnBeforeStopEditingFabricDelegate;

        public ICadastralEditorEvents_OnAfterStopEditingFabricEventHandler m_OnAfterStopEditingFabricDelegate;

        /// <summary>
        /// m_dwCookie starts at 0 and is neither read nor changed anywhere else in this class.
        /// </summary>
        public int m_dwCookie;

        internal ICadastralEditorEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnFabricLayerChangedDelegate = null;
            m_OnJobChangedDelegate = null;
            m_OnStartEditingFabricDelegate = null;
            m_OnBeforeStopEditingFabricDelegate = null;
            m_OnAfterStopEditingFabricDelegate = null;
        }

        /// <summary>
        /// Passes the fabric layer on unchanged, including null, and does nothing when no delegate
        /// is assigned.
        /// </summary>
        public void OnFabricLayerChanged(ICadastralFabricLayer pFabricLayer)
        {
            if (!object.Equals(this.m_OnFabricLayerChangedDelegate, null))
            {
                this.m_OnFabricLayerChangedDelegate(pFabricLayer);
                return;
            }
        }

        /// <summary>
        /// The job string goes to the handler as received, whether it is empty or null.
        /// </summary>
        public void OnJobChanged(string job)
        {
            if (!object.Equals(this.m_OnJobChangedDelegate, null))
            {
                this.m_OnJobChangedDelegate(job);
                return;
            }
        }

        public void OnStartEditingFabric()
        {
            if (!object.Equals(this.m_OnStartEditingFabricDelegate, null))
            {
                this.m_OnStartEditingFabricDelegate();
                return;
            }
        }

        /// <summary>
        /// Save is forwarded as received, and nothing in this class acts on its value.
        /// </summary>
        public void OnBeforeStopEditingFabric(bool Save)
        {
            if (!object.Equals(this.m_OnBeforeStopEditingFabricDelegate, null))
            {
                this.m_OnBeforeStopEditingFabricDelegate(Save);
                return;
            }
        }

        public void OnAfterStopEditingFabric()
        {
            if (!object.Equals(this.m_OnAfterStopEditingFabricDelegate, null))
            {
                this.m_OnAfterStopEditingFabricDelegate();
                return;
            }
        }
    }
}
