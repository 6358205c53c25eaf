/*
 * Lists the stop-on-errors choices, with Unknown as the zero value.
 */
namespace ESRI.ArcGIS.GpMetadataFunctions
{
  public enum TranslatorStopOnErrors
  {
    Any = 1,
    No = 2,
    Unknown = 0,
    Yes = 3,
  }
}
