using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("AddInHost")]
[assembly: InternalsVisibleTo("ESRI.ArcGIS.Desktop.AddIns.Tests")]

namespace ESRI.ArcGIS.Desktop.AddIns
{
   /// <summary>
   /// The dispatch object the host holds for a loaded add-in item; it leads back to the item.
   /// </summary>
   sealed class AddInDispatch : IDisposable
   {
      public AddInDispatch(object addIn)
      {
         AddInObject = addIn;
      }

      internal object AddInObject { get; private set; }

      public void Dispose()
      {
         AddInObject = null;
      }
   }

   /// <summary>
   /// Finds the managed add-in behind a host object or an add-in ID. Utilities.Startup installs it.
   /// </summary>
   sealed class AddInMarshaller : IAddInMarshaller, IDisposable
   {
      private Dictionary<string, AddInDispatch> _dispatchById = new Dictionary<string, AddInDispatch>();

      /// <summary>
      /// The host records the dispatch of each item it loads under the item's add-in ID.
      /// </summary>
      internal void Register(string id, AddInDispatch dispatch)
      {
         _dispatchById[id] = dispatch;
      }

      public object FromNative(object comObject, Type t)
      {
         AddInDispatch dispatch = comObject as AddInDispatch;
         if (dispatch == null || !t.IsInstanceOfType(dispatch.AddInObject))
            return null;
         return dispatch.AddInObject;
      }

      public object FromID(string id, Type t)
      {
         AddInDispatch dispatch;
         if (id == null || !_dispatchById.TryGetValue(id, out dispatch))
            return null;
         return FromNative(dispatch, t);
      }

      public void Dispose()
      {
         _dispatchById.Clear();
      }
   }
}
