/*
 * Adds a toolbar button that opens the MapCenterWindow search dialog for the signed-in portal,
 * limited to a fixed set of item types. The constructor retitles the button when the single
 * sign-on name is not "ArcGIS Online" and sets the shared MapCenterEnvironment flags that restrict
 * searches to the organization. OnUpdate enables the button only while a connection is reported.
 * OnClick builds the type filter, sets the environment callback and shows the window modally over
 * the host application. The window then adds items through AddOrOpenItem.
 */
using System;
using System.Collections.Generic;
using ESRI.ArcGIS.Desktop.AddIns;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.ArcMapUI;
using ESRI.ArcGIS.SystemUI;
using ESRI.ArcGIS.Framework;
using ESRI.ArcGIS.MapCenter.Internal;
using System.Diagnostics;
using System.Windows.Interop;
using ESRI.ArcGIS.Display;
using System.Diagnostics.Eventing.Reader;
using ESRI.ArcGIS.MapCenter;

namespace ESRI.ArcGIS.MapCenter
{
  public class MapCenterButton : ESRI.ArcGIS.Desktop.AddIns.Button
  {
    private IAGOLConnectionStatus _status;

    public MapCenterButton()
    {
      Utilities.SetArcGISLocale();

      ArcGISSingleSignonClass agsso = new ArcGISSingleSignonClass();
      string domain = agsso.Name;
      // The comparison ignores case; for "ArcGIS Online" the existing caption, tooltip and message
      // are kept, otherwise each resource string gets the portal name through its format
      // placeholder.
      if (string.Compare(agsso.Name, "ArcGIS Online", true) != 0)
      {
        Caption = string.Format(Properties.Resources.MapCenterButtonCaption, domain);
        Tooltip = string.Format(Properties.Resources.MapCenterButtonTip, domain);
        Message = string.Format(Properties.Resources.MapCenterButtonMsg, domain);
      }

      // These flags are static on MapCenterEnvironment, so they apply to every window opened
      // afterwards, not just this button's.
      MapCenterEnvironment.OnlySearchOrg = true;
      MapCenterEnvironment.OnlyGroupSearchOrg = true;
    }

    protected override void OnUpdate()
    {
      // The status object is created on the first update and reused, so Connected() is the only
      // call made on each later update.
      if (_status == null)
      {
        _status = new AGOLConnectionStatusClass() as IAGOLConnectionStatus;
      }
      Enabled = _status.Connected();
    }

    protected override void OnClick()
    {
      Utilities.ShowWaitCursor();

      // Create a filter by data type
      List<string> filterTypes = new List<string>();
      filterTypes.Add("layer package");
      filterTypes.Add("Geoprocessing package");
      filterTypes.Add("map service");
      filterTypes.Add("Feature Service");
      filterTypes.Add("image service");
      filterTypes.Add("Tile package");
      filterTypes.Add("WMS");

      IApplication app = AddInStartupObject.GetHook<IApplication>();
      // Globe service and KML types are offered only when the host document is not an ArcMap
      // document.
      if (!(app.Document is IMxDocument))
      {
        filterTypes.Add("globe service");
        filterTypes.Add("kml");
      }

      // The callback is stored on the shared environment before the window exists, so add or open
      // requests from the window are routed back to this button.
      MapCenterEnvironment.AddOrOpenItemCallback = AddOrOpenItem;
      MapCenterWindow wnd = new MapCenterWindow(filterTypes);

      var wndHelper = new WindowInteropHelper(wnd);
      // Giving the WPF window the host's native handle as owner keeps it above the application
      // while the modal dialog runs.
      wndHelper.Owner = new IntPtr(app.hWnd);

      wnd.ShowInTaskbar = false;
      wnd.ShowMapsAndData = false;

      try
      {
        wnd.ShowDialog();
      }
      catch (Exception ex)
      {
        // An exception from the dialog is traced and then dropped, so the click never propagates
        // it to the host.
        Trace.WriteLine(ex.Message);
      }
    }

    protected void AddOrOpenItem(object sender, AddOrOpenItemEventArgs args)
    {
      // The caller reads args.result after the callback returns, so the outcome of adding the item
      // travels back through the event args.
      args.result = DesktopUtils.AddArcGISOnlineItemToDesktopApp(args.item, args.type, args.itemType, args.guid, args.id, args.userToken);
    }
  }
}
