/*
 * Holds the description of one dataset as it will be published: name, bounding box, document XML,
 * document id, parent id, content type, service name, type and URL, online link, thumbnail fetcher
 * and the source that filled it. Every value is plain get/set storage except IsService,
 * HasEnvelope, HasThumbnail and IsValid, which are computed on each read. Defaults stand in for
 * unset values: the name "Unknown", the content type "unknown", an all-zero box and empty or null
 * service strings. SourceObject's prepare steps write these fields, and the publisher reads them
 * afterwards.
 */
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.esriSystem;
using System.Web;

namespace ESRI.ArcGIS.GpMetadataFunctions.MDPublisher
{
    public class MetadataDataset : IMetadataDataset
    {
        /// <summary>
        /// Stays "Unknown" when neither an FGDC nor an ISO title is found.
        /// </summary>
        private string name = NAME_UNKNOWN;
        /// <summary>
        /// A box of all zeros counts as "no envelope" for HasEnvelope, so these start values mean
        /// "unset".
        /// </summary>
        private double minx = 0, maxx = 0, miny = 0, maxy = 0;
        
        private const string CONTENT_TYPE_UNKNOWN = "unknown" ;
        private const string NAME_UNKNOWN = "Unknown";
        /// <summary>
        /// Reset to the same "unknown" value by prepareContentType before it looks for a match.
        /// </summary>
        private string content = CONTENT_TYPE_UNKNOWN;

        public MetadataDataset() { }

        public string Name
        {
            get { return name; }
            set { name = value; }
        }
        public double MinX { get { return minx; } set { minx = value; } }
        public double MaxX { get { return maxx; } set { maxx = value; } }
        public double MinY { get { return miny; } set { miny = value; } }
        public double MaxY { get { return maxy; } set { maxy = value; } }

        private string document = null;
        public string Document { get { return document; } set { document = value; } }

        private string docUUID = null;
        public string DocUUID { get { return docUUID; } set { docUUID = value; } }

        private bool isPrivate = false ;
        public bool IsPrivate { get { return isPrivate; } set { isPrivate = value; } }

        private string parentUUID = null;
        public string ParentDocUUID { get { return parentUUID; } set { parentUUID = value; } }

        public string ContentType { get { return content; } set { content = value; } }

        private string serviceType = null;
        public string ServiceType { get { return serviceType; } set { serviceType = value; } }

        private string serviceName = "";
        public string ServiceName { get { return serviceName; } set { serviceName = value; } }

        private string serviceURL = "";
        public string ServiceURL { get { return serviceURL; } set { serviceURL = value; } }

        /// <summary>
        /// All three service strings must be non-empty. ServiceType starts as null and the other
        /// two start empty, so a fresh dataset is not a service until all three are set.
        /// </summary>
        public bool IsService { get { return serviceType != null && 0 < serviceType.Length && serviceName != null && 0 < serviceName.Length && serviceURL != null && 0 < serviceURL.Length; } }

        private string onlink = "";

        public string OnlineLink { get { return onlink; } set { onlink = value; } }

        private bool isFolder;
        public bool IsFolder { get { return isFolder; } set { isFolder = value; } }

        public bool HasEnvelope 
        {
            get
            {
                // Any non-zero coordinate counts. A box with MinX -1 and the rest 0 reports true,
                // while a box set to exactly 0,0,0,0 reports false, the same as one never set.
                return 0 != minx || 0 != maxx || 0 != miny || 0 != maxy;
            }
        }

        /// <summary>
        /// Always true, whatever the stored values.
        /// </summary>
        public bool IsValid { get { return true; } }

        /// <summary>
        /// True as soon as a fetcher is assigned, which prepareThumbnail does only after it has a
        /// base64 string.
        /// </summary>
        public bool HasThumbnail { get { return fetchThumbnail != null; } }
     
        private IMetadataFetchThumbnail fetchThumbnail = null;

        public IMetadataFetchThumbnail FetchThumbnail 
        { 
            get { return fetchThumbnail ; }
            set { fetchThumbnail = value; }
        }

        

        private IMetadataPublisherSource source = null;
        /// <summary>
        /// Assigned by the SourceObject constructor, which links the dataset back to the source
        /// that fills it.
        /// </summary>
        public IMetadataPublisherSource Source { get { return source; } set { source = value; } }
    }
}
