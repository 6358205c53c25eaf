/*
 * Declares one method that takes a caller's StringBuilder and returns nothing, so output goes into
 * it.
 */
using System.Text;

namespace ESRI.ArcGIS.GpMetadataFunctions.MDPublisher
{
    public interface IMetadataFetchThumbnail
    {
        void FetchThumbnail(StringBuilder sb);
    }
}
