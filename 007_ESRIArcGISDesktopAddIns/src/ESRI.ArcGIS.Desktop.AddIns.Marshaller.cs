using System;
using System.Diagnostics.CodeAnalysis;
using ESRI.ArcGIS.Desktop.AddIns;

namespace ESRI.ArcGIS.Desktop.AddIns
{
   /// <summary>
   /// This interface is for all managed object that intends to be created by COM
   /// </summary>
   interface ICCWSupport : IDisposable
   {
      /// <summary>
      /// for managed ccw, after a object create, pass the addin support so we
      /// can retrieve the config
      /// </summary>
      void ExtractProperties(IAddInSupport addInSupport);

      /// <summary>
      /// for ccw, called when the RCW part is passed to AddIn
      /// COM to ManagedCOM
      /// </summary>
      void OnRCWCreated(Object rcw);
   }
}
