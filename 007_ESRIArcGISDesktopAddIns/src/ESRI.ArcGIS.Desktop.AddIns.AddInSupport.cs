using System;

namespace ESRI.ArcGIS.Desktop.AddIns
{
   interface IAddInSupport
   {
      IAddInRecordHelper XmlRecord { get; }

      /// <summary>
      /// The type argument is the wrapper type to be loaded for the given hook.
      /// </summary>
      void LoadRCW<T>(object hook);

      object FactoryHook { get;  }

   }

   /// <summary>
   /// AddIn.FromNative and AddIn.FromID forward to this interface and cast its result.
   /// </summary>
   interface IAddInMarshaller 
   {
      /// <summary>
      /// given a native COM object, find a manage wrapper
      /// </summary>
      object FromNative (object comObject, Type t);

      /// <summary>
      /// given a id, return a manage wrapper
      /// </summary>
      object FromID(string id, Type t);
   }
}
