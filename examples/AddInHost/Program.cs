using System;
using System.IO;
using System.Linq;
using System.Reflection;
using ESRI.ArcGIS.Desktop.AddIns;
using ESRI.ArcGIS.Framework;

namespace AddInHost
{
   /// <summary>
   /// Does the desktop host's part for one add-in assembly: starts the framework, loads the
   /// assembly's buttons and tools with the application as their hook, forwards update, click,
   /// mouse and keys to them, and cleans up, which shuts the add-in's entry point down.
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

         foreach (Type type in types.Where(t => !t.IsAbstract))
         {
            // Like the host, a failing item is reported and the others still run.
            try
            {
               if (type.IsSubclassOf(typeof(ESRI.ArcGIS.Desktop.AddIns.Button)))
                  DriveButton(new RefImplType(path, type.FullName).Load<ESRI.ArcGIS.Desktop.AddIns.Button>(app), type);
               else if (type.IsSubclassOf(typeof(Tool)))
                  DriveTool(new RefImplType(path, type.FullName).Load<Tool>(app), type);
            }
            catch (Exception e)
            {
               Console.WriteLine("{0}: failed: {1}", type.FullName, (e.InnerException ?? e).Message);
            }
         }

         Utilities.Cleanup();
         ResolveAssemblyHelper.WireAssemblyResolve(false);
         return 0;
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
         tool.InternalKeyEvent(true, 65, 2);
         tool.InternalKeyEvent(false, 65, 2);
         int cursor = 0;
         Console.WriteLine("{0}: mouse and keys sent, custom cursor {1}", type.FullName, tool.InternalGetCustomCursor(ref cursor));
         Console.WriteLine("{0}: deactivated {1}", type.FullName, tool.OnDeactivate());
      }
   }
}
