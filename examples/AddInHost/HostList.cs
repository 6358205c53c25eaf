using System.Collections.Generic;
using ESRI.ArcGIS.Desktop.AddIns;

namespace AddInHost
{
   /// <summary>
   /// The host's list behind one combo box: it hands out cookies, and keeps the selection and the
   /// value that the combo box shows.
   /// </summary>
   class HostList : IComboBoxHook
   {
      int _next;

      public Dictionary<int, string> Items { get; } = new Dictionary<int, string>();
      public object Hook { get; set; }
      public string Value { get; set; }
      public int Selected { get; private set; }

      public int Add(string str)
      {
         Items.Add(++_next, str);
         return _next;
      }

      public void Remove(int cookie)
      {
         Items.Remove(cookie);
         if (Selected == cookie)
            Selected = 0;
      }

      public void Clear()
      {
         Items.Clear();
         Selected = 0;
      }

      public void Select(int cookie)
      {
         Selected = cookie;
         Value = Items[cookie];
      }
   }
}
