/*
 * Declares a COM interface, identified by a fixed interface ID and deriving directly from
 * IUnknown, through which a caller can start monitoring and ask whether it is connected.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Controls;
using System.Web.Script.Serialization;
using System.Web;
using ESRI.ArcGIS.Framework;
using ESRI.ArcGIS.ArcMapUI;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.SystemUI;
using ESRI.ArcGIS.CartoUI;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.Desktop.AddIns;
using System.Windows.Threading;
using System.Windows.Media.Effects;
using System.Windows.Interop;
using ESRI.ArcGIS.MapCenter.Properties;
using System.Windows.Media.Animation;
using System.Runtime.Serialization.Json;
using System.Reflection.Emit;

namespace ESRI.ArcGIS.MapCenter
{
    [ComImport,
    Guid("DD79FA5B-13A3-4ae2-A9F0-FFF9912D5897"),
    InterfaceType(ComInterfaceType.InterfaceIsIUnknown),
    EditorBrowsable(EditorBrowsableState.Never)]
    interface IAGOLConnectionStatus
    {
        void StartMonitor();
        /// <summary>
        /// COM calls reach methods by slot position, so keep StartMonitor before Connected;
        /// reordering them would call the wrong method.
        /// </summary>
        bool Connected();
    }
}
