namespace ESRI.ArcGIS.Desktop.AddIns
{
   /// <summary>
   /// The hook a combo box finds on the hook stack: the host's list behind the add-in's combo box,
   /// with the host's own hook in Hook.
   /// </summary>
   interface IComboBoxHook
   {
      object Hook { get; }

      /// <summary>
      /// Adds the string to the host list and returns the cookie the host assigns to it.
      /// </summary>
      int Add(string str);

      void Remove(int cookie);

      void Clear();

      void Select(int cookie);

      string Value { get; set; }

      /// <summary>
      /// The selected cookie, or 0 when nothing is selected.
      /// </summary>
      int Selected { get; }
   }
}
