/*
 * Adds a toolbar button that opens the MapCenterWindow with maps and data shown, using a wider
 * item-type filter than the plain search button. The constructor renames the button after the
 * sign-on name unless it is "ArcGIS Online" and restricts searches to the organization through
 * shared MapCenterEnvironment flags. OnUpdate enables the button only while connected, and OnClick
 * builds the filter, wires the add callback and shows the window modally over the host. Chosen
 * items come back through AddOrOpenItem to DesktopUtils.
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
  public class MapCenterManageButton : ESRI.ArcGIS.Desktop.AddIns.Button
  {
    private IAGOLConnectionStatus _status;

    public MapCenterManageButton()
    {
      Utilities.SetArcGISLocale();

      ArcGISSingleSignonClass agsso = new ArcGISSingleSignonClass();
      string domain = agsso.Name;
      // Case is ignored here; for any other portal name, the caption becomes the name followed by
      // "...", and the tooltip is the bare name.
      if (string.Compare(agsso.Name, "ArcGIS Online", true) != 0)
      {
        Caption = domain + "...";
        Tooltip = domain;
        Message = string.Format(Properties.Resources.MapCenterManageButtonMsg, domain);
      }

      // Both flags are static, so they affect every MapCenterWindow opened after this button is
      // constructed.
      MapCenterEnvironment.OnlySearchOrg = true;
      MapCenterEnvironment.OnlyGroupSearchOrg = true;
    }

    protected override void OnUpdate()
    {
      if (_status == null)
      {
        // Created lazily on the first update and kept for the button's lifetime.
        _status = new AGOLConnectionStatusClass() as IAGOLConnectionStatus;
      }
      Enabled = _status.Connected();
    }

    protected override void OnClick()
    {
      Utilities.ShowWaitCursor();

      // Create a filter by data type
      List<string> filterTypes = new List<string>();
      filterTypes.Add("image service");
      filterTypes.Add("Feature Service");
      filterTypes.Add("map service");
      filterTypes.Add("layer package");
      filterTypes.Add("locator package");
      filterTypes.Add("Geoprocessing package");
      filterTypes.Add("Tile package");
      filterTypes.Add("WMS");

      IApplication app = AddInStartupObject.GetHook<IApplication>();
      // ArcMap documents additionally get map package and Web Map types; any other host document
      // gets globe service and KML instead.
      if (app.Document is IMxDocument)
      {
        filterTypes.Add("map package");
        filterTypes.Add("Web Map");
      }
      else
      {
        filterTypes.Add("globe service");
        filterTypes.Add("kml");
      }

      // The callback must be set before the window is constructed, so items the window adds are
      // routed back through this button.
      MapCenterEnvironment.AddOrOpenItemCallback = AddOrOpenItem;
      MapCenterWindow wnd = new MapCenterWindow(filterTypes);

      var wndHelper = new WindowInteropHelper(wnd);
      // Owning the dialog by the host's native handle keeps it modal over the desktop application.
      wndHelper.Owner = new IntPtr(app.hWnd);

      wnd.ShowInTaskbar = false;
      wnd.ShowMapsAndData = true;

      try
      {
        wnd.ShowDialog();
      }
      catch (Exception ex)
      {
        // A failure while the dialog runs is only traced.
        Trace.WriteLine(ex.Message);
      }
    }

    protected void AddOrOpenItem(object sender, AddOrOpenItemEventArgs args)
    {
      // The add result is written into the event args so the window can read it after this
      // callback returns.
      args.result = DesktopUtils.AddArcGISOnlineItemToDesktopApp(args.item, args.type, args.itemType, args.guid, args.id, args.userToken);
    }
  }
}
