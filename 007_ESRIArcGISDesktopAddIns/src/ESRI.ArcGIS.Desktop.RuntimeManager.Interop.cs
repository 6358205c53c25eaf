using System;
using System.Runtime.InteropServices;
using System.Diagnostics.CodeAnalysis;

namespace ESRI.ArcGIS.Desktop.AddIns
{
   /// <summary>
   /// Handles passed here must be GDI objects that are no longer selected into a device context, or
   /// the call returns false and the object is not freed.
   /// </summary>
   [SuppressMessage("Microsoft.Performance", "CA1812")]
   [SuppressMessage("Microsoft.Interoperability", "CA1415:DeclarePInvokesCorrectly")]
   static class Win32
   {
      /// <summary>
      /// delete a GDI Object
      /// </summary>
      /// <param name="hObject">should contain a valid handle to a logical pen, brush, font, bitmap, region, or palette. Do not use this function to delete a device context.</param>
      /// <returns>TRUE - if succeeded; FALSE - if the handle is invalid or if it is still in a device context</returns>
      [DllImport("gdi32.dll") ]
      public static extern bool DeleteObject(System.IntPtr hObject);
   }
}
