using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using ESRI.ArcGIS.Desktop.AddIns;
using ESRI.ArcGIS.Framework;

namespace AddInHost
{
   /// <summary>
   /// Does the desktop host's part for one add-in assembly: starts the framework, loads and starts
   /// the assembly's extensions, then loads its buttons, tools, combo boxes, multi-items and
   /// dockable windows and makes the calls the host makes to each, shuts the extensions down and
   /// cleans up, which shuts the add-in's entry point down. Each item is registered under its id,
   /// which is the class's full name, since this host reads no config file.
   /// </summary>
   static class Program
   {
      static int Main(string[] args)
      {
         if (args.Length != 1)
         {
            Console.Error.WriteLine("usage: AddInHost <add-in assembly path>");
            return 2;
         }
         string path = Path.GetFullPath(args[0]);
         IApplication app = new HostApplication();

         unsafe { Utilities.Startup(null); }
         ResolveAssemblyHelper.WireAssemblyResolve(true);

         Type[] types;
         try
         {
            types = Assembly.LoadFrom(path).GetTypes();
         }
         catch (ReflectionTypeLoadException e)
         {
            types = e.Types.Where(t => t != null).ToArray();
         }

         // Extensions come first, so that the commands find them.
         List<Extension> extensions = new List<Extension>();
         foreach (Type type in types.Where(t => !t.IsAbstract).OrderBy(t => !t.IsSubclassOf(typeof(Extension))))
         {
            // Like the host, a failing item is reported and the others still run.
            try
            {
               if (type.IsSubclassOf(typeof(Extension)))
                  extensions.Add(StartExtension(Load<Extension>(path, type, app), type, app));
               else if (type.IsSubclassOf(typeof(ESRI.ArcGIS.Desktop.AddIns.Button)))
                  DriveButton(Load<ESRI.ArcGIS.Desktop.AddIns.Button>(path, type, app), type);
               else if (type.IsSubclassOf(typeof(Tool)))
                  DriveTool(Load<Tool>(path, type, app), type);
               else if (type.IsSubclassOf(typeof(ESRI.ArcGIS.Desktop.AddIns.ComboBox)))
               {
                  HostList list = new HostList { Hook = app };
                  DriveComboBox(Load<ESRI.ArcGIS.Desktop.AddIns.ComboBox>(path, type, list), type, list);
               }
               else if (type.IsSubclassOf(typeof(MultiItem)))
                  DriveMultiItem(Load<MultiItem>(path, type, app), type);
               else if (type.IsSubclassOf(typeof(DockableWindow)))
                  Console.WriteLine("{0}: dockable window, child window {1}", type.FullName, Load<DockableWindow>(path, type, app).InternalGetChildWnd() != 0);
            }
            catch (Exception e)
            {
               Console.WriteLine("{0}: failed: {1}", type.FullName, (e.InnerException ?? e).Message);
            }
         }

         // As the glue's extension shutdown: OnShutdown, then Dispose.
         foreach (Extension extension in extensions)
         {
            extension.OnShutdown();
            extension.Dispose();
            Console.WriteLine("{0}: shut down", extension.GetType().FullName);
         }
         Utilities.Cleanup();
         ResolveAssemblyHelper.WireAssemblyResolve(false);
         return 0;
      }

      // Loads the item with the hook on the hook stack, and registers a dispatch for it with the
      // marshaller that Startup installed, so that AddIn.FromID and AddIn.FromNative find it.
      static T Load<T>(string path, Type type, object hook)
      {
         T item = new RefImplType(path, type.FullName).Load<T>(hook);
         ((AddInMarshaller)AddIn._sNativeAddinMarshaller).Register(type.FullName, new AddInDispatch(item));
         return item;
      }

      // As the glue's extension startup: the hook is set again before OnStartup.
      static Extension StartExtension(Extension extension, Type type, object hook)
      {
         extension.SetHook(hook);
         extension.OnStartup();
         Console.WriteLine("{0}: extension started, state {1}", type.FullName, extension.OnGetState());
         return extension;
      }

      static void DriveButton(ESRI.ArcGIS.Desktop.AddIns.Button button, Type type)
      {
         Console.WriteLine("{0}: button, enabled {1}, checked {2}", type.FullName, button.InternalGetEnabled(), button.InternalGetChecked());
         if (button.InternalGetEnabled())
         {
            button.OnClick();
            Console.WriteLine("{0}: clicked", type.FullName);
         }
      }

      static void DriveTool(Tool tool, Type type)
      {
         Console.WriteLine("{0}: tool, enabled {1}", type.FullName, tool.InternalGetEnabled());
         tool.OnActivate();
         // Left button with Shift down at (10, 20), then the A key with Ctrl.
         tool.InternalMouseEvent(0, 1, 1, 10, 20);
         tool.InternalMouseEvent(1, 1, 1, 11, 21);
         tool.InternalMouseEvent(2, 1, 1, 11, 21);
         tool.InternalKeyEvent(true, (int)System.Windows.Forms.Keys.A, 2);
         tool.InternalKeyEvent(false, (int)System.Windows.Forms.Keys.A, 2);
         int cursor = 0;
         Console.WriteLine("{0}: mouse and keys sent, custom cursor {1}", type.FullName, tool.InternalGetCustomCursor(ref cursor));
         Console.WriteLine("{0}: deactivated {1}", type.FullName, tool.OnDeactivate());
      }

      static void DriveComboBox(ESRI.ArcGIS.Desktop.AddIns.ComboBox comboBox, Type type, HostList list)
      {
         comboBox.OnUpdate();
         Console.WriteLine("{0}: combo box, items [{1}]", type.FullName, string.Join(", ", list.Items.Values));
         if (list.Items.Count > 0)
         {
            // The user picks the first item: the host selects it in its list and tells the combo box.
            int cookie = list.Items.Keys.First();
            list.Select(cookie);
            comboBox.OnSelChange(cookie);
            Console.WriteLine("{0}: selected {1}, value {2}", type.FullName, cookie, list.Value);
         }
      }

      static void DriveMultiItem(MultiItem multiItem, Type type)
      {
         int count = multiItem.InternalOnPopup();
         for (int i = 0; i < count; i++)
            Console.WriteLine("{0}: item {1} {2}, checked {3}, enabled {4}", type.FullName, i, multiItem.InternalGetItemCaption(i), multiItem.InternalGetItemChecked(i), multiItem.InternalGetItemEnabled(i));
         if (count > 0)
         {
            multiItem.InternalOnItemClick(0);
            Console.WriteLine("{0}: item 0 clicked", type.FullName);
         }
      }
   }
}
