/*
 * Wraps one metadata source and fills its paired IMetadataDataset through a series of prepare
 * steps. The constructor links the two objects both ways and clones the metadata property set into
 * publishPropSet. That clone is the document that gets published, so removing the thumbnail or
 * adding the doc id changes it without touching the original. StandardPublisher.processQueue calls
 * prepareXmlPropertySet first and prepareStripDDash last, because the last step serializes the
 * clone after the others have edited it. Service and envelope each come from the live object first
 * and from metadata tags only when that fails. PublishSuccessful and PublishNotSuccessful record a
 * status in the original metadata when it can be modified.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Globalization;
using System.Xml.XPath;
using ESRI.ArcGIS.Geodatabase;
using System.Collections;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Output ;
using ESRI.ArcGIS.Geometry ;
using ESRI.ArcGIS.GISClient ;
using stdole;

namespace ESRI.ArcGIS.GpMetadataFunctions.MDPublisher
{
    class SourceObject : IMetadataPublisherSource
    {
        private object source = null;
        private bool isDataset = false;
        private bool isWorkspace = false;
        private bool isShortcut = false;
        private bool isFilename = false;
        private bool isIMSServiceDescription = false;
        private bool isMetadata = false;

        /// <summary>
        /// The dataset this source fills. It is set once in the constructor and handed to the
        /// caller's list by AddMetadataDataset.
        /// </summary>
        private IMetadataDataset mdDataset = null;

        /// <summary>
        /// Holds the source as an IName when it is one. prepareEnvelope opens it to read the real
        /// extent.
        /// </summary>
        IName nameObject;
        IMetadata metadata = null;
        /// <summary>
        /// propSet2, propSet1 and propSet0 are three interface views of one property set, the one
        /// taken from metadata.Metadata.
        /// </summary>
        IXmlPropertySet2 propSet2 = null;
        IXmlPropertySet propSet1 = null;
        IPropertySet propSet0 = null;

        /// <summary>
        /// The clone that is serialized into the published document. It stays null when the
        /// constructor finds no existing metadata.
        /// </summary>
        IXmlPropertySet2 publishPropSet = null;
        /// <summary>
        /// Guards every write of status or doc id. It is cleared when the document does not have
        /// exactly one /metadata node.
        /// </summary>
        bool canModify = true;

        /// <summary>
        /// Set only when the metadata exists and is not new. The publisher drops sources for which
        /// it stays false.
        /// </summary>
        bool isValid = false;

        public SourceObject(object o, IMetadataDataset mdDataset)
        {
            canModify = true;
            this.mdDataset = mdDataset;
            source = o;
            // The back link is set before any type check, so the dataset points to this source
            // even when the source turns out invalid.
            mdDataset.Source = this;
            isShortcut = (o is IShortcutName);
            isDataset = (o is IDatasetName);
            isWorkspace = (o is IWorkspaceName);
            isFilename = (o is IFileName);
            isIMSServiceDescription = o is IIMSServiceDescription;
            isMetadata = (o is IMetadata);

            metadata = o as IMetadata;
            nameObject = o as IName;
            if (null != metadata)
            {
                // A metadata object whose property set is not an IXmlPropertySet2 makes this cast
                // throw out of the constructor.
                propSet2 = (IXmlPropertySet2)metadata.Metadata;
                propSet1 = propSet2;
                propSet0 = (IPropertySet)propSet2;
                // Example: a count of 1 allows writes. A count of 0 or 2 means neither status nor
                // doc id is ever written, to the original or to the clone.
                canModify = 1 == propSet1.get_CountX("/metadata");
                // A new, empty property set leaves isValid false and publishPropSet null, so none
                // of the prepare steps run on it.
                if (null != propSet2 && !propSet2.IsNew)
                {
                    isValid = true;

                    IClone clone = propSet0 as IClone;
                    // The clone is taken from the original, and the Published status is then set
                    // only on the clone. The published copy carries the status up front, while the
                    // original gets it later from PublishSuccessful.
                    publishPropSet = clone.Clone() as IXmlPropertySet2;
                    if (canModify)
                    {
                        IPropertySet propSetP = (IPropertySet)publishPropSet;
                        propSetP.SetProperty(StandardPublisher.TAG_PUBLISHED_STATUS, StandardPublisher.PUBLISH_STATUS_PUBLISHED);
                    }                     
                }              
            }
        }

        public void PublishSuccessful()
        {
            if (canModify)
            {
                // The status is set in the original set, and writeBack hands that set back to the
                // metadata object.
                propSet0.SetProperty(StandardPublisher.TAG_PUBLISHED_STATUS, StandardPublisher.PUBLISH_STATUS_PUBLISHED);
                writeBack();
            }
        }

        public void PublishNotSuccessful()
        {
            if (canModify)
            {
                // Same path as PublishSuccessful, but it records the error status.
                propSet0.SetProperty(StandardPublisher.TAG_PUBLISHED_STATUS, StandardPublisher.PUBLISH_STATUS_ERROR);
                writeBack();
            }
        }

        private void writeBack()
        {
            // metadata is null when the source was not an IMetadata, and then nothing is handed
            // back.
            if (null != metadata)
            {
                metadata.Metadata = propSet0;
            }
        }

        public void AddMetadataDataset(IList mdDatasets)
        {
            mdDatasets.Add(mdDataset);
        }

        public bool IsValid { get { return isValid; } }

        /// <summary>
        /// Called first in processQueue, before any property is read.
        /// </summary>
        public void prepareXmlPropertySet()
        {
            propSet2.InitExisting();
        }

        public void prepareGUID()
        {
            // GetProperty yields an object array of the matching values. Null or empty means the
            // document has no published doc id yet.
            object[] vals = (object[]) propSet0.GetProperty(StandardPublisher.TAG_PUBLISHED_DOCID);
            string guid = null;
            if (null == vals || 0 == vals.Length)
            {
                // A fresh UID string is generated only when the document has none.
                IUID guidGenerator = new UIDClass();
                guidGenerator.Generate();
                guid = guidGenerator.Value as string;

                if (canModify)
                {
                    // Written to both the original and the published clone so the two agree. When
                    // canModify is false the id lives only in the dataset, so a later run
                    // generates a different one.
                    propSet1.SetPropertyX(StandardPublisher.TAG_PUBLISHED_DOCID, guid, esriXmlPropertyType.esriXPTText, esriXmlSetPropertyAction.esriXSPAAddIfNotExists, false);
                    publishPropSet.SetPropertyX(StandardPublisher.TAG_PUBLISHED_DOCID, guid, esriXmlPropertyType.esriXPTText, esriXmlSetPropertyAction.esriXSPAAddIfNotExists, false);
                }
            }
            else
            {
                // When several ids are present, the first one wins.
                guid = (string)vals[0];
            }

            mdDataset.DocUUID = guid;
        }

        public void prepareStripDDash()
        {
            // Serializes the clone after thumbnail removal and doc id insertion, which is why this
            // step runs last.
            string xml = publishPropSet.GetXml("");
            // Example: "a--b" becomes "a&#45;&#45;b". The replacement covers the whole serialized
            // text, and inside character data the two references read back as "--".
            xml = xml.Replace("--", "&#45;&#45;");
            mdDataset.Document = xml;
        }

        public void prepareTitle()
        {
            // The FGDC title takes precedence. Example: FGDC "" and ISO "Roads" gives "Roads". If
            // both are empty, Name keeps the value it already had.
            string fgdc = propSet1.SimpleGetProperty(StandardPublisher.TAG_FGDC_TITLE);
            string iso = propSet1.SimpleGetProperty(StandardPublisher.TAG_ISO_TITLE);
            if (fgdc != null && 0 < fgdc.Length)
            {
                mdDataset.Name = fgdc;
            }
            else if (iso != null && 0 < iso.Length)
            {
                mdDataset.Name = iso;
            }
        }

        public void prepareOnlineLink()
        {
            // Same precedence as the title: FGDC first, then ISO, else the existing value is kept.
            string fgdc = propSet1.SimpleGetProperty(StandardPublisher.TAG_FGDC_ONLINK);
            string iso = propSet1.SimpleGetProperty(StandardPublisher.TAG_ISO_ONLINK);
            if (fgdc != null && 0 < fgdc.Length )
            {
                mdDataset.OnlineLink = fgdc;
            }
            else if (iso != null && 0 < iso.Length)
            {
                mdDataset.OnlineLink = iso;
            }
        }

        public void prepareContentType()
        {
            // Set first so that every path that finds no match below leaves "unknown".
            mdDataset.ContentType = StandardPublisher.CONTENT_TYPE_UNKNOWN;

            string str = propSet1.SimpleGetProperty(StandardPublisher.TAG_FGDC_CONTENT_TYPE);
            if (null != str && 0 < str.Length)
            {
                // The three content-type arrays are matched by index. Example: "downloadable data"
                // matches FGDC index 1 when case is ignored and yields "downloadableData".
                for (int i = 0 ; i < StandardPublisher.NUM_CONTENT_TYPES ; ++i)
                {
                    if (str.Equals(StandardPublisher.contentTypeFgdc[i], StringComparison.OrdinalIgnoreCase))
                    {
                        mdDataset.ContentType = StandardPublisher.contentTypeIms[i];
                        return;
                    }
                }
            }
            // Reached only when the FGDC description matched nothing. Any non-empty offline option
            // yields "offlineData".
            str = propSet1.SimpleGetProperty(StandardPublisher.TAG_FGDC_OFFLINE_OPT);
            if (null != str && 0 < str.Length)
            {
                mdDataset.ContentType = "offlineData";
                return;
            }
            // Each ISO description code is compared against the ISO table, and the first match in
            // value order wins. Example: "008" sits at index 5 and yields "clearinghouse".
            object[] arr = (object[]) propSet0.GetProperty(StandardPublisher.TAG_ISO_ONLINESRC_DESC);
            if (null != arr && 0 != arr.Length)
            {
                string s = null;
                for (int i = 0; i < arr.Length; ++i)
                {
                    s = (string)arr[i];
                    for (int j = 0; j < StandardPublisher.NUM_CONTENT_TYPES; ++j)
                    {
                        if (s.Equals(StandardPublisher.contentTypeIso[j], StringComparison.OrdinalIgnoreCase))
                        {
                            mdDataset.ContentType = StandardPublisher.contentTypeIms[j];
                            return;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Runs only when prepareService returned false. Server, service and service type are all
        /// required, and if any is empty the dataset's service fields stay untouched.
        /// </summary>
        public void prepareServiceByMetadata()
        {
            string server = propSet1.SimpleGetProperty(StandardPublisher.TAG_ESRI_SERVER);
            if ( null == server || 0 == server.Length ) 
            {
                return ;
            }
            string service = propSet1.SimpleGetProperty(StandardPublisher.TAG_ESRI_SERVICE);
            if ( null == service || 0 == service.Length ) 
            {
                return ;
            }
            string serviceType = propSet1.SimpleGetProperty(StandardPublisher.TAG_ESRI_SERVICETYPE);
            if (null == serviceType || 0 == serviceType.Length)
            {
                return ;
            }

            string fctype = propSet1.SimpleGetProperty(StandardPublisher.TAG_ESRI_ServiceFCType);
            string fcname = propSet1.SimpleGetProperty(StandardPublisher.TAG_ESRI_ServiceFCName);

            // Without both feature-class tags, the service name is used as is.
            if (fctype == null || fctype.Length == 0 || fcname == null || fcname.Length == 0)
            {
                mdDataset.ServiceURL = server;
                mdDataset.ServiceName = service;
                mdDataset.ServiceType = serviceType;
            }
            else
            {
                mdDataset.ServiceURL = server;
                // Example: service "Svc", type "polygon" and name "Lots" give the name "Svc
                // polygon Lots".
                service = service + " " + fctype + " " + fcname;
                mdDataset.ServiceName = service;
                mdDataset.ServiceType = serviceType;
            }
        }

        /// <summary>
        /// The service is read from the object that supplied the metadata. The method returns true
        /// only after it has set all three service fields.
        /// </summary>
        public bool prepareService()
        {
            IIMSServiceDescription imsDesc = this.metadata as IIMSServiceDescription;
            IDatasetName datasetName = this.metadata as IDatasetName;
            if (null != imsDesc)
            {
                // An IMS description that is not also a remote metadata name falls through to the
                // final false.
                IRemoteMetadataName remoteMDName = this.metadata as IRemoteMetadataName;
                if (null != remoteMDName)
                {
                    string name = imsDesc.Name;
                    string urlPath = imsDesc.URL;
                    acServiceType serviceType = imsDesc.ServiceType;
                    if (serviceType == acServiceType.acServiceTypeImage)
                    {
                        mdDataset.ServiceType = "image";
                    }
                    else if (serviceType == acServiceType.acServiceTypeFeature)
                    {
                        mdDataset.ServiceType = "feature";
                    }
                    else if (serviceType == acServiceType.acServiceTypeWMS)
                    {
                        mdDataset.ServiceType = "wms";
                    }
                    else
                    {
                        // Other service types return false so that processQueue falls back to the
                        // metadata tags.
                        return false;
                    }
                    mdDataset.ServiceName = name;
                    mdDataset.ServiceURL = urlPath;
                    return true;
                }
            }
            else if (null != datasetName)
            {
                string name = datasetName.Name ;
                IFeatureClassName fcName = datasetName as IFeatureClassName ;
                if (null != fcName)
                {
                    esriGeometryType geomType = fcName.ShapeType ;
                    string capGeom = "unknown";
                    // Multipoint geometry is reported as "point". Any geometry other than point,
                    // multipoint, polyline or polygon stays "unknown" but still builds a name.
                    if (esriGeometryType.esriGeometryPoint == geomType || esriGeometryType.esriGeometryMultipoint == geomType)
                    {
                        capGeom = "point";
                    }
                    else if (esriGeometryType.esriGeometryPolyline == geomType )
                    {
                        capGeom = "line";
                    }
                    else if (esriGeometryType.esriGeometryPolygon == geomType )
                    {
                        capGeom = "polygon";
                    }

                    IWorkspaceName workspaceName = datasetName.WorkspaceName;
                    if (null != workspaceName)
                    {
                        // Connection properties supply the service name and URL. A missing key can
                        // throw, and the catch below turns that into false.
                        IPropertySet ps = workspaceName.ConnectionProperties;
                        if (null != ps)
                        {
                            try
                            {
                                string serviceName = ps.GetProperty("SERVICENAME") as string;
                                string serviceURL = ps.GetProperty("URL") as string;
                                string serviceType = "feature";
                                if (null != serviceName && null != serviceURL && 0 < serviceName.Length && 0 < serviceURL.Length)
                                {                                    
                                    // Example: service "Svc", geometry "line" and dataset "Roads"
                                    // give "Svc line Roads". The type is always "feature" on this
                                    // path.
                                    serviceName = serviceName + " " + capGeom + " " + name;
                                        
                                    mdDataset.ServiceType = serviceType;
                                    mdDataset.ServiceName = serviceName;
                                    mdDataset.ServiceURL = serviceURL;
                                    return true;
                                }
                            }
                            catch (System.Exception)
                            {
                                return false;
                            }
                        }
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Every failure returns false rather than throwing, so processQueue can fall back to the
        /// bounding tags in the metadata.
        /// </summary>
        public bool prepareEnvelope() 
        {
            if (null == nameObject)
            {
                return false;
            }
            IGeoDataset geoDs = null;
            try
            {
                // Opening real data may fail, for example when it cannot be reached, and that
                // failure is treated like a missing extent.
                geoDs = nameObject.Open() as IGeoDataset;
            }
            catch (System.Exception)
            {
                return false;
            }
            if (null == geoDs)
            {
                return false;
            }

            IEnvelope envelope = geoDs.Extent;
            if (envelope.IsEmpty)
            {
                return false;
            }
            ISpatialReference sr = geoDs.SpatialReference;
            if (null == sr)
            {
                return false;
            }
            // An unknown coordinate system cannot be related to geographic coordinates, so its
            // extent is not used.
            if (sr is IUnknownCoordinateSystem)
            {
                return false;
            }

            // A projected extent is projected onto that system's own geographic system. A
            // geographic extent is used as it is, so the stored box is in that system's units.
            IProjectedCoordinateSystem projSr = sr as IProjectedCoordinateSystem;
            IGeographicCoordinateSystem geoSr = null;
            if (null != projSr)
            {
                geoSr = projSr.GeographicCoordinateSystem;
            }
            else
            {
                geoSr = sr as IGeographicCoordinateSystem;
            }

            if (null != projSr)
            {
                envelope.Project(geoSr);
            }

            mdDataset.MinX = envelope.XMin;
            mdDataset.MaxX = envelope.XMax;
            mdDataset.MinY = envelope.YMin;
            mdDataset.MaxY = envelope.YMax;

            return true;
        }

        /// <summary>
        /// Tries alt1 and falls back to alt2 only when alt1 is empty. A non-empty but unparsable
        /// alt1, such as "abc", returns false without reading alt2. strCoord receives the text that
        /// was read, and coord is changed only on a successful parse.
        /// </summary>
        public bool bounds(string alt1, string alt2, ref double coord, ref string strCoord)
        {
            try
            {
                strCoord = propSet1.SimpleGetProperty(alt1);
                if (null != strCoord && 0 < strCoord.Length)
                {
                    coord = Convert.ToDouble(strCoord, CultureInfo.InvariantCulture);
                }
                else
                {
                    strCoord = propSet1.SimpleGetProperty(alt2);
                    if (null != strCoord && 0 < strCoord.Length)
                    {
                        coord = Convert.ToDouble(strCoord, CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        return false;
                    }
                }
            }
            catch (FormatException)
            {
                return false;
            }
            return true;
        }

        public void prepareEnvelopeByMetadata() 
        {
            // Only change envelope if the envelope set is valid.
            double minx = 0, maxx = 0, miny = 0, maxy = 0;
       
            // The edges are read in the order west, east, north, south. The first missing,
            // unparsable or out-of-range edge stops the method before the dataset is touched.
            string strMinx = null;
            if (!bounds(StandardPublisher.TAG_FGDC_WEST, StandardPublisher.TAG_ISO_WEST, ref minx, ref strMinx)) 
            {
                return;
            }
            // Written as negated comparisons so that NaN, which makes every comparison false, is
            // rejected along with out-of-range values.
            if (!(minx >= -180) || !(minx <= 180))
            {
                return;
            }

            string strMaxx = null;
            if (!bounds(StandardPublisher.TAG_FGDC_EAST, StandardPublisher.TAG_ISO_EAST, ref maxx, ref strMaxx))
            {
                return;
            }
            if (!(maxx >= -180) || !(maxx <= 180))
            {
                return;
            }
            // East must not be less than west, so a box crossing the 180th meridian, such as west
            // 170 and east -170, is not used.
            if (maxx < minx)
            {
                return;
            }

            string strMaxy = null;
            if ( ! bounds(StandardPublisher.TAG_FGDC_NORTH, StandardPublisher.TAG_ISO_NORTH, ref maxy, ref strMaxy))
            {
                return;
            }
            if (!(maxy >= -90) || !(maxy <= 90))
            {
                return;
            }

            string strMiny = null;
            if (!bounds(StandardPublisher.TAG_FGDC_SOUTH, StandardPublisher.TAG_ISO_SOUTH, ref miny, ref strMiny))
            {
                return;
            }
            if (!(miny >= -90) || !(miny <= 90))
            {
                return;
            }
            // North must not be less than south, so a box with south 10 and north 5 is ignored.
            if (maxy < miny)
            {
                return;
            }

            // All four values are assigned together only after every check has passed.
            mdDataset.MinX = minx;
            mdDataset.MaxX = maxx;
            mdDataset.MinY = miny;
            mdDataset.MaxY = maxy;
        }

        public void prepareThumbnail()
        {
            // The first thumbnail value is either a picture or a string that names a file, and
            // anything else is ignored.
            object[] vals = (object[])propSet0.GetProperty(StandardPublisher.TAG_THUMBNAIL);
            if (null == vals || 0 == vals.Length)
            {
                return;
            }
            IPicture pic = null;
            string filename = null;
            object valObj = vals[0];
            pic = valObj as IPicture;
            filename = valObj as string;

            if (null == pic && null == filename)
            {
                return;
            }

            string base64string = null;
            
            if (null != filename)
            {
                // For a string value, the base64 text is read from that file through
                // Utils.ExtractBase64FromTextFile.
                base64string = Utils.ExtractBase64FromTextFile(filename);
            }
            else if ( null != pic )
            {
                try
                {
                    // The thumbnail is always exported at 200 by 133 pixels, whatever the size of
                    // the source picture.
                    int twidth = 200;
                    int theight = 133;


                    int width = pic.Width;
                    int height = pic.Height;
                    IExport export = new ExportJPEGClass();
                    string jpgfile = System.IO.Path.GetTempFileName();
                    export.ExportFileName = jpgfile;
                    IEnvelope pixbounds = new EnvelopeClass();
                    pixbounds.PutCoords(0, 0, twidth, theight);
                    export.PixelBounds = pixbounds;
                    int hdc = export.StartExporting();
                    // The whole picture, sized by its own Width and Height, is drawn into the
                    // export's device context to fill the 200 by 133 pixel bounds.
                    pic.Render(hdc, 0, theight, twidth, -theight, 0, 0, width, height, System.IntPtr.Zero);
                    export.FinishExporting();
                    base64string = Utils.ExtractBase64FromBinaryFile(jpgfile);
                }
                catch (System.Exception e)
                {
                     // Any failure while rendering is rethrown with only its message, and it
                     // propagates out of processQueue.
                     throw new System.Exception("Exception generating thumbnail: " + e.Message);
                }
            }

            // Null means no thumbnail could be extracted, and the published clone then keeps its
            // thumbnail tag.
            if (null == base64string)
            {
                return ;
            }

            mdDataset.FetchThumbnail = new FetchThumbnailImpl(base64string);

            // Removes the binary thumbnail from the published clone only, after it has been moved
            // into the fetcher. This happens before prepareStripDDash serializes the clone.
            publishPropSet.DeleteProperty(StandardPublisher.TAG_THUMBNAIL);
        }

        /// <summary>
        /// Holds the encoded thumbnail and appends it to the caller's builder on each request.
        /// </summary>
        private class FetchThumbnailImpl : IMetadataFetchThumbnail
        {
            private string base64string = null;
            public FetchThumbnailImpl(string base64string)
            {
                this.base64string = base64string;
            }
            public void FetchThumbnail(StringBuilder sb)
            {
                sb.Append(base64string);
            }
        }
    }
}
