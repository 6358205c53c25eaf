/*
 * Turns one chosen input, either an IName or a path string, into metadata datasets. SetExtract
 * picks the source. ExtractDatasets resolves it into valid SourceObjects held in a queue and then
 * runs each one through a fixed sequence of prepare steps before adding its dataset to the
 * caller's list. MetadataDatasetFactory must be set before extraction, while the error handler is
 * optional and, when set, receives invalid sources and doc id write failures. The class also
 * defines the property paths and the three index-aligned content-type tables that SourceObject
 * reads.
 */
using System;
using System.Collections.Generic ;
using System.Xml;
using System.IO;
using System.Runtime.InteropServices;    // For COM errors.
using System.Xml.XPath;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry;
using System.Collections;
using ESRI.ArcGIS.Output;

namespace ESRI.ArcGIS.GpMetadataFunctions.MDPublisher
{
    public class StandardPublisher : IMetadataPublisher
    {
        /// <summary>
        /// Routes write failures of the file metadata to the handler as
        /// UnableToWritePublishedDocID. The message text is dropped, and nothing is reported when
        /// there is no handler.
        /// </summary>
        private class FileMetadata2 : FileMetadata
        {
            private IMetadataPublishErrors errorHandler = null ;
            public FileMetadata2(string filename, IMetadataPublishErrors errorHandler)
                : base(filename)
            {
                this.errorHandler = errorHandler;
            }
            protected override void WriteError(string message)
            {
                if (errorHandler != null)
                {
                    errorHandler.UnableToWritePublishedDocID();
                }
            }
        }

        /// <summary>
        /// Used to build "&lt;folder&gt;\metadata.xml" when a path names a directory.
        /// </summary>
        public const char PATH_SEP = '\\';
        public const string XML_EXT = ".xml";

        public const string PUBLISH_STATUS_PUBLISHED = "Published";
        public const string PUBLISH_STATUS_ERROR = "Error publishing";

        public const string CONTENT_TYPE_UNKNOWN = "unknown";

        /// <summary>
        /// Property paths read or written through the metadata property set.
        /// </summary>
        public const string TAG_PUBLISHED_DOCID = "Esri/PublishedDocID";
        public const string TAG_PUBLISHED_STATUS = "Esri/PublishStatus";
        public const string TAG_THUMBNAIL = "Binary/Thumbnail/Data";
        public const string TAG_FGDC_TITLE = "idinfo/citation/citeinfo/title";
        public const string TAG_ISO_TITLE = "dataIdInfo/idCitation/resTitle";
        public const string TAG_FGDC_ONLINK = "idinfo/citation/citeinfo/onlink";
        public const string TAG_ISO_ONLINK = "distInfo/distributor/distorTran/onLineSrc/linkage";

        public const string TAG_FGDC_CONTENT_TYPE = "distinfo/resdesc";
        public const string TAG_FGDC_OFFLINE_OPT = "distinfo/stdorder/digform/digtopt/offoptn";

        public const string TAG_ISO_ONLINESRC_DESC = "distInfo/distributor/distorTran/onLineSrc/orDesc";

        // Envelopes
        public const string TAG_FGDC_WEST = "idinfo/spdom/bounding/westbc";
        public const string TAG_ISO_WEST = "dataIdInfo/geoBox/westBL";
        public const string TAG_FGDC_EAST = "idinfo/spdom/bounding/eastbc";
        public const string TAG_ISO_EAST = "dataIdInfo/geoBox/eastBL";
        public const string TAG_FGDC_NORTH = "idinfo/spdom/bounding/northbc";
        public const string TAG_ISO_NORTH = "dataIdInfo/geoBox/northBL";
        public const string TAG_FGDC_SOUTH = "idinfo/spdom/bounding/southbc";
        public const string TAG_ISO_SOUTH = "dataIdInfo/geoBox/southBL";

        // These are written for data sets on the server

        public const string TAG_ESRI_SERVER = "Esri/Server";
        public const string TAG_ESRI_SERVICE = "Esri/Service";
        public const string TAG_ESRI_SERVICETYPE = "Esri/ServiceType";
        public const string TAG_ESRI_ServiceFCType = "Esri/ServiceFCType";
        public const string TAG_ESRI_ServiceFCName = "Esri/ServiceFCName";

        /// <summary>
        /// The static constructor checks that each of the three content-type tables has exactly
        /// this many entries.
        /// </summary>
        public const int NUM_CONTENT_TYPES = 10;

        /// <summary>
        /// The three tables are parallel: one index is one content type. These values are the ones
        /// published, and the FGDC and ISO tables are searched for a match.
        /// </summary>
        public static string[] contentTypeIms = new string[]
        {
            "liveData",
            "downloadableData",
            "offlineData",
            "staticMapImage",
            "document",
            "clearinghouse",
            "application",
            "geographicService",
            "mapFiles",
            "geographicActivities"
        };

        public static string[] contentTypeFgdc = new string[]
        {
            "Live Data and Maps",
            "Downloadable Data",
            "Offline Data",
            "Static Map Images",
            "Other Documents",
            "Clearinghouses",
            "Applications",
            "Geographic Services",
            "Map Files",
            "Geographic Activities"
        };

        /// <summary>
        /// Matched by position, not by numeric order, so "008" pairs with "clearinghouse" at index
        /// 5. Moving an entry in one table changes its meaning unless the other two tables move
        /// with it.
        /// </summary>
        public static string[] contentTypeIso = new string[]
        {
            "001",
            "002",
            "003",
            "004",
            "005",
            "008",
            "006",
            "007",
            "009",
            "010" 
        };

        /// <summary>
        /// A length mismatch throws here, which surfaces as a TypeInitializationException on the
        /// first use of the class.
        /// </summary>
        static StandardPublisher()
        {
            if (NUM_CONTENT_TYPES != contentTypeFgdc.Length)
            {
                throw new Exception("Wrong number of content types in FGDC array");
            }
            if (NUM_CONTENT_TYPES != contentTypeIso.Length)
            {
                throw new Exception("Wrong number of content types in ISO array");
            }
            if (NUM_CONTENT_TYPES != contentTypeIms.Length)
            {
                throw new Exception("Wrong number of content types in IMS array");
            }
        }

        private string error = null;
        
        private const string defaultPublishedName = "Unknown";
        /// <summary>
        /// The caller's list, kept so that processQueue can append to it.
        /// </summary>
        private IList mdDatasets = null;
        /// <summary>
        /// Holds the valid SourceObjects between resolution and processing.
        /// </summary>
        private Queue sourceQueue = null;
        private IMetadataDatasetFactory factory = null;
        private IMetadataPublishErrors errorHandler = null;

        public StandardPublisher()
        {
            sourceQueue = new Queue();
        }

        /// <summary>
        /// The single source chosen by SetExtract.
        /// </summary>
        private object singleSource = null;

        public IMetadataDatasetFactory MetadataDatasetFactory
        {
            get
            {
                return factory;
            }
            set
            {
                factory = value;
            }
        }

        private bool CanExtract(object source)
        {
            // Only names and path strings are accepted, and null is not.
            return (source is IName) || (source is string);
        }

        public bool CanExtract(object[] sources)
        {
            for (int i = 0; i < sources.Length; ++i)
            {
                if (CanExtract(sources[i]))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Example: for ["C:\\a", nameX], the string is stored first and then nameX replaces it and
        /// returns true. For ["p1", "p2"], the last string, "p2", is kept.
        /// </summary>
        public bool SetExtract(object[] sources)
        {
            for (int i = 0; i < sources.Length; ++i)
            {
                if (CanExtract(sources[i]))
                {
                    if (sources[i] is IName)    // Any IName is better than a string, so return.
                    {
                        singleSource = sources[i];  // Note: 1 source per publisher, here.
                        return true;
                    }
                    else
                    {
                        singleSource = sources[i];  // and continue to see if we get a better source.
                    }
                }
            }
            return (null != singleSource);
        }

        public void ExtractDatasets(IList mdDatasets)
        {
            if (null == mdDatasets)
            {
                return;
            }
            // A list that already has entries is left alone and nothing is extracted.
            if (0 < mdDatasets.Count)
            {
                return;             // There is already something in the list.
            }
            this.mdDatasets = mdDatasets;

            // Resolution runs completely before processing, so every source is validated before
            // any prepare step runs.
            _extractDatasets();

            processQueue();
        }

        public IMetadataPublishErrors ErrorHandler
        {
            get { return errorHandler; }
            set { errorHandler = value; }
        }

        private void invalidSource(object o)
        {
            if (errorHandler != null)
            {
                errorHandler.InvalidSource(o);
            }
        }

        private static bool isEmpty(object o)
        {
            // Null, non-string objects and whitespace-only strings all count as empty.
            if (null == o)
            {
                return true;
            }
            string s = o as string;
            if (null == s)
            {
                return true;
            }
            return 0 == s.Trim().Length;
        }

        private void _extractDatasets()
        {
            _extractDatasets(singleSource);
        }

        private void _extractDatasets(object source)
        {
            // IFileName is tested before IName, so a file-name object takes the path route even if
            // it also implements IName.
            if (source is IFileName)
            {
                _createDatasetFromFileName(source as IFileName);
            }
            else if (source is IName)
            {
                _createDatasetFromObject(source);
            }
            else if (source is string )
            {
                _createDatasetFromStringFilename(source as string) ;
            }
            else
            {
                // Null and every other type are reported as invalid.
                invalidSource(source);
            }
        }

        /// <summary>
        /// For a folder, its "metadata.xml" is read first and then each other file directly inside
        /// it. Subfolders are not visited.
        /// </summary>
        private void _createDatasetFromStringFilename(string strPath)
        {
            bool isDirectory = Directory.Exists(strPath);

            string filename = strPath;
            if (isDirectory)
            {
                // For a folder, its own metadata.xml is the document that is read.
                filename = strPath + PATH_SEP + "metadata" + XML_EXT ;
            }

            string extension = Path.GetExtension(filename);
            // The extension is compared ordinally and with case, so "a.XML" is reported as
            // invalid.
            if ( XML_EXT.Equals(extension) && File.Exists(filename) )
            {
                XmlDocument doc = new XmlDocument();
                try
                {
                    // The parse only confirms that the file is well-formed XML, and the loaded
                    // document itself is not used afterwards.
                    doc.Load(filename);
                }
                catch (System.Exception)
                {
                    invalidSource(filename);
                    return;
                }

                // FileMetadata2 makes doc id write failures reach the error handler.
                FileMetadata fileMetadata = new FileMetadata2(filename, errorHandler);
                // Requires MetadataDatasetFactory to have been set first.
                IMetadataDataset mdDataset = factory.CreateMetadataDataset();
                SourceObject source = new SourceObject(fileMetadata, mdDataset);
                if (!source.IsValid)
                {
                    invalidSource(fileMetadata);
                    return;
                }
                sourceQueue.Enqueue(source);
            }
            else
            {
                // A folder without metadata.xml is reported here, but its files are still scanned
                // below.
                invalidSource(filename);
            }

            if (isDirectory)
            {
                string[] files = Directory.GetFiles(strPath);
                for (int i = 0 ; i < files.Length ; ++i)
                {
                    // Skips the folder's metadata.xml, already handled above. The comparison uses
                    // full paths and ignores case.
                    if (string.Equals(Path.GetFullPath(files[i]), Path.GetFullPath(filename), StringComparison.OrdinalIgnoreCase))
                    {
                        continue;
                    }
                    // Each file goes back through the string route, so every file that is not
                    // ".xml" is reported as invalid.
                    _extractDatasets(files[i]);
                }
            }
        }

        private void _createDatasetFromFileName(IFileName name)
        {
            string path = name.Path ;
            _createDatasetFromStringFilename(path);
        }

        private void _createDatasetFromObject(object obj)
        {
            IMetadataDataset mdDataset = factory.CreateMetadataDataset();

            SourceObject source = new SourceObject(obj, mdDataset);
            if (!source.IsValid)
            {
                invalidSource(obj);
                return;
            }
            sourceQueue.Enqueue(source);
        }

        /// <summary>
        /// The step order matters: the doc id and thumbnail removal must reach the clone before
        /// prepareStripDDash serializes it. A dataset joins the list only after all of its steps
        /// succeed, and an exception leaves the remaining sources in the queue.
        /// </summary>
        private void processQueue()
        {
            SourceObject source = null ;
            while (0 != sourceQueue.Count)
            {
                source = (SourceObject)sourceQueue.Dequeue();
                source.prepareXmlPropertySet();
                source.prepareGUID();
                source.prepareThumbnail();
                source.prepareTitle();
                source.prepareOnlineLink();
                source.prepareContentType();
                if ( ! source.prepareService() )    // First, try to get service from IIMSServiceDescription.
                {
                    source.prepareServiceByMetadata();   // If not, then check the metadata tags.
                }
                if (!source.prepareEnvelope())      // First, try to get envelope from actual data set.
                {
                    source.prepareEnvelopeByMetadata();  // If not, then from the metadata.
                }
                source.prepareStripDDash();
                source.AddMetadataDataset(mdDatasets);
            }
        }

        private void setError(string msg)
        {
            // Only one message can be recorded, and a second call throws.
            if (error != null)
            {
                throw new System.Exception("Error message previously set");
            }
            error = msg;
        }        
    }
}
