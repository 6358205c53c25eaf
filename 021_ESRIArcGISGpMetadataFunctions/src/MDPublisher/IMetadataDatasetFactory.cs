/*
 * Declares one method that returns a new IMetadataDataset object.
 */
namespace ESRI.ArcGIS.GpMetadataFunctions.MDPublisher
{
    public interface IMetadataDatasetFactory
    {
        IMetadataDataset CreateMetadataDataset();
    }
}
