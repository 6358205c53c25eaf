/*
 * Declares the record kept for one dataset: a name, a bounding box held as separate X and Y
 * limits, a document string with its own UUID and a parent UUID, and service and link fields.
 */
namespace ESRI.ArcGIS.GpMetadataFunctions.MDPublisher
{
    public interface IMetadataDataset
    {
        string Name { get; set; }
        double MinX { get; set; }
        double MaxX { get; set; }
        double MinY { get; set; }
        double MaxY { get; set; }
        string Document { get; set; }
        string DocUUID { get; set; }
        bool IsPrivate { get; set; }
        string ParentDocUUID { get; set; }
        string ContentType { get; set; }
        string ServiceType { get; set; }
        string ServiceName { get; set; }
        string ServiceURL { get; set; }
        /// <summary>
        /// Read-only, unlike the settable service fields; this flag and the three checks below are
        /// left to each implementation to work out.
        /// </summary>
        bool IsService { get; }
        string OnlineLink { get; set; }
        bool IsFolder { get; set; }
        bool HasEnvelope { get; }
        bool IsValid { get; }
        bool HasThumbnail { get; }
        IMetadataFetchThumbnail FetchThumbnail { get; set; }
        IMetadataPublisherSource Source { get; set; }
    }
}
