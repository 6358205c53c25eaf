/*
 * Factory that creates a new, empty `MetadataDataset` on each call.
 */
namespace ESRI.ArcGIS.GpMetadataFunctions.MDPublisher
{
    public class MetadataDatasetFactory : IMetadataDatasetFactory 
    {
        public IMetadataDataset CreateMetadataDataset()
        {
            return new MetadataDataset();
        }
    } 
}
