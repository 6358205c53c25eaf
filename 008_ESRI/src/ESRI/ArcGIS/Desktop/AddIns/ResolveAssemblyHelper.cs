/*
 * Adds ResolveAssemblyHandler to the current AppDomain's AssemblyResolve event when the flag is
 * true, and removes it when false, so every attach call needs a matching detach.
 */
using System;

namespace ESRI.ArcGIS.Desktop.AddIns
{
    partial class ResolveAssemblyHelper
    {
        public static void WireAssemblyResolve(bool wire)
        {
            if (wire)
            {
                AppDomain.CurrentDomain.AssemblyResolve += new ResolveEventHandler(ResolveAssemblyHandler);
            }
            else
            {
                AppDomain.CurrentDomain.AssemblyResolve -= new ResolveEventHandler(ResolveAssemblyHandler);
            }
        }
    }
}
