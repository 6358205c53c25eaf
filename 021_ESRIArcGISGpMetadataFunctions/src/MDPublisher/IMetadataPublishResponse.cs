/*
 * Declares a read-only result: an error string and three boolean status flags.
 */
namespace ESRI.ArcGIS.GpMetadataFunctions.MDPublisher
{
    public interface IMetadataPublishResponse
    {
        string Error { get; }
        bool IsOK { get; }
        bool IsReplaced { get; }
        bool HasError { get; }
    }
}
