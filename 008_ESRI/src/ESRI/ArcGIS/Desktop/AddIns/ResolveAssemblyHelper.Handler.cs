using System;
using System.IO;
using System.Reflection;

namespace ESRI.ArcGIS.Desktop.AddIns
{
    partial class ResolveAssemblyHelper
    {
        /// <summary>
        /// Add-in assemblies are loaded from their own folders, so a request by name does not find
        /// them or the assemblies beside them. An assembly already loaded with the same simple name
        /// answers it; otherwise a file of that name in the folder of an add-in assembly loaded so
        /// far.
        /// </summary>
        private static Assembly ResolveAssemblyHandler(object sender, ResolveEventArgs args)
        {
            string name = new AssemblyName(args.Name).Name;
            foreach (Assembly assembly in AppDomain.CurrentDomain.GetAssemblies())
            {
                if (string.Equals(assembly.GetName().Name, name, StringComparison.OrdinalIgnoreCase))
                    return assembly;
            }
            foreach (string addIn in AddInEntryPointManager.VisitedAssemblies)
            {
                string file = Path.Combine(Path.GetDirectoryName(addIn), name + ".dll");
                if (File.Exists(file))
                    return Assembly.LoadFrom(file);
            }
            return null;
        }
    }
}
