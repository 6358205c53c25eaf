/*
 * Declares how an add-in record is read: typed reads take an attribute name, most with a fallback
 * default, and GetChildNode returns a nested record chosen by an XPath.
 */
using System;
using System.IO;
using ESRI.ArcGIS.Desktop.AddIns;

namespace ESRI.ArcGIS.Desktop.AddIns
{
   /// <summary>
   /// AddIn record
   /// </summary>
   interface IAddInRecordHelper
   {

      /// <summary>
      ///  Retrieve value
      /// </summary>
      string GetValue(string defaultValue);
      string ReadString(string attributeName, string defaultValue);

      bool ReadBool(string attributeName, bool defaultValue);

      int ReadInteger(string attributeName, int defaultValue);

      Guid ReadGuid(string attributeName);

      int ReadHandle(string attributeName, int defaultValue);

      Stream ReadStream(string attributeName);

      IAddInRecordHelper GetChildNode(string xPath);
   }
}
