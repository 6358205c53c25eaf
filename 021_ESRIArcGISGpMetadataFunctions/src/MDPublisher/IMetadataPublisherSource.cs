/*
 * Declares two parameterless callbacks for reporting a successful or an unsuccessful outcome.
 */
namespace ESRI.ArcGIS.GpMetadataFunctions.MDPublisher
{
    public interface IMetadataPublisherSource
    {
        void PublishSuccessful();
        void PublishNotSuccessful();
    }
}
