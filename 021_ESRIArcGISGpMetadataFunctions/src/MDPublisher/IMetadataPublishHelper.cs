/*
 * Declares credentials and service name and URL settings, plus a Publish call that takes one
 * dataset and returns a response.
 */
namespace ESRI.ArcGIS.GpMetadataFunctions.MDPublisher
{
    public interface IMetadataPublishHelper
    {
        string Username { get; set; }
        string Password { get; set; }
        string ServiceName { get; set; }
        string ServiceURL { get; set; }
        IMetadataPublishResponse Publish(IMetadataDataset mdDataset);
    }
}
