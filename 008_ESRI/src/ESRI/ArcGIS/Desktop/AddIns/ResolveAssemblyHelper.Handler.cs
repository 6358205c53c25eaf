using System;
using System.Reflection;

namespace ESRI.ArcGIS.Desktop.AddIns
{
    partial class ResolveAssemblyHelper
    {
        /// <summary>
        /// Add-in assemblies are loaded from their own folders, so a request by name does not find
        /// them; an assembly already loaded with the same simple name answers it.
        /// </summary>
        private static Assembly ResolveAssemblyHandler(object sender, ResolveEventArgs args)
        {
            string name = new AssemblyName(args.Name).Name;
            foreach (Assembly assembly in AppDomain.CurrentDomain.GetAssemblies())
            {
                if (string.Equals(assembly.GetName().Name, name, StringComparison.OrdinalIgnoreCase))
                    return assembly;
            }
            return null;
        }
    }
}
