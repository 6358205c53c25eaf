/*
 * Declares two error callbacks: one receives the offending object, one takes no arguments.
 */
namespace ESRI.ArcGIS.GpMetadataFunctions.MDPublisher
{
    public interface IMetadataPublishErrors
    {
        void InvalidSource(object o);
        void UnableToWritePublishedDocID();
    }
}
