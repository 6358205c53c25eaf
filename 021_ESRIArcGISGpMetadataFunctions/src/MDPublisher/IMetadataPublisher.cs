/*
 * Declares a publisher that holds an error handler and a dataset factory, checks and sets an array
 * of source objects, and fills a caller-supplied non-generic IList.
 */
using System.Collections;
namespace ESRI.ArcGIS.GpMetadataFunctions.MDPublisher
{
    public interface IMetadataPublisher
    {
        IMetadataPublishErrors ErrorHandler { get; set; }
        IMetadataDatasetFactory MetadataDatasetFactory { get; set; }

        bool CanExtract(object[] sources);
        bool SetExtract(object[] sources);
        void ExtractDatasets(IList mdDatasets);
    }
}
