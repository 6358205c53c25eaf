/*
 * Publishes metadata datasets to an ArcIMS server by building ArcXML requests and sending them
 * through a cached ArcIMS request agent. `Publish` writes one `PUT_METADATA` request from a
 * dataset's properties, document, envelope and optional thumbnail. It sends the request through
 * `sendArcXML` and turns the reply into a `MetadataPublishResponse`. `GetRootDocumentUUID` uses
 * the same agent to ask for the root dataset and reads its docid from the reply. The connection
 * settings inherited from `AbstractPublishHelper` must be set before the first request, because
 * the agent is built from them only once. `MockArcIMS` reports success without sending anything.
 */
namespace ESRI.ArcGIS.GpMetadataFunctions.IMS
{
    using System;
    using System.Text;

    using ESRI.ArcGIS.GpMetadataFunctions.MDPublisher;
    using ESRI.ArcGIS.esriSystem;
    using ESRI.ArcGIS.GISClient;

    /// <summary>
    /// Immutable result of one publish attempt; `IsOK` and `IsReplaced` distinguish a new document
    /// from one that overwrote an existing docid, and `Error` holds the server or local message
    /// when publishing failed.
    /// </summary>
    public class MetadataPublishResponse : IMetadataPublishResponse
    {
		private string error;
		private bool isOK;
		private bool isReplaced;

        public MetadataPublishResponse(string error, bool ok, bool replaced)
        {
            this.error = error;
			this.isOK = ok;
			this.isReplaced = replaced;
        }

        public string Error
        {
            get
            {
                return error;
            }
        }

        public bool IsOK
        {
            get
            {
                return isOK;
            }
        }

        public bool IsReplaced
        {
            get
            {
                return isReplaced;
            }
        }

		/// <summary>
		/// True only for a non-null, non-empty message; successful responses are built with a null
		/// error, so this is false for them.
		/// </summary>
		public bool HasError 
		{
			get
			{
				return (null != error && 0 < error.Length);
			}
		}
    }

    //
    // Implements MetadataPublisher
    //
    public class IMSMetadataPublishHelper : AbstractPublishHelper
    {
        /// <summary>
        /// Resource keys, not message text; `Utils.GetResString` turns them into the user-visible
        /// message.
        /// </summary>
        private const string IDS_IMS_NULL_RESPONSE = "IDS_IMS_NULL_RESPONSE";
        private const string IDS_IMS_UNKNOWN_ERROR = "IDS_IMS_UNKNOWN_ERROR";
        private const int INIT_BUF_SIZE = 256;

        private const string TRUE = "true";
        private const string FALSE = "false";
        private const string END_ATT = "\" ";

        // fake envelope to be used if spatial data does not exist
        private const double minx = -180;
        private const double maxx = -179;
        private const double miny = -90;
        private const double maxy = -89;

        /// <summary>
        /// Built lazily on the first `sendArcXML` call and reused afterwards, so the credentials
        /// and service in effect at that first call serve every later request.
        /// </summary>
        private IIMSAxlRequest axlAgent;

        // xml escape
        private string xmlEsc(string str) 
        {
            // & --> &amp;
            str = str.Replace("&", "&amp;");
            // The ampersand replacement must stay first, or the & inside the entities added here
            // would be escaped again, turning > into &amp;gt;.
            str = str.Replace(">", "&gt;");
            str = str.Replace("<", "&lt;");
            str = str.Replace("\"", "&quot;");

            return str;
        }

        // publish the dataset to an IMS through arc xml requests
        public override IMetadataPublishResponse Publish(IMetadataDataset mdDataset)
        {
            // Every attribute below is written as name="value" followed by `END_ATT` (a closing
            // quote and a space), so the attributes stay separated inside the `PUT_METADATA` start
            // tag.
            StringBuilder sb = new StringBuilder(INIT_BUF_SIZE);

            // add arcxml headers
            sb.Append("<ARCXML version=\"1.1\">\n");
            sb.Append(" <REQUEST>\n");
            sb.Append("  <PUBLISH_METADATA>\n");
            sb.Append("   <PUT_METADATA ");

            // we're always indexing to begin with
            sb.Append("index=\"true\" "); 

            sb.Append("name=\"").Append(this.xmlEsc(mdDataset.Name)).Append(END_ATT);

            sb.Append("docid=\"").Append(mdDataset.DocUUID).Append(END_ATT);

            sb.Append("private=\"").Append(mdDataset.IsPrivate ? TRUE : FALSE).Append(END_ATT);
            // Optional attributes are omitted entirely when their value is null or empty, not
            // written as empty strings.
            if (null != mdDataset.ParentDocUUID && 0 < mdDataset.ParentDocUUID.Length) 
            {
                sb.Append("parentdocid=\"").Append(mdDataset.ParentDocUUID).Append(END_ATT);
            }
            
            if(null != mdDataset.ContentType && 0 < mdDataset.ContentType.Length) 
            {
                sb.Append("content=\"").Append(mdDataset.ContentType).Append(END_ATT);
            }

            // The three service attributes appear only for service datasets; for other datasets
            // they are left out.
            if (mdDataset.IsService) 
            {
                sb.Append("servicetype=\"").Append(mdDataset.ServiceType).Append(END_ATT);
                sb.Append("server=\"").Append(this.xmlEsc(mdDataset.ServiceURL)).Append(END_ATT);
                sb.Append("service=\"").Append(this.xmlEsc(mdDataset.ServiceName)).Append(END_ATT);
            }

            if (null != mdDataset.OnlineLink && 0 < mdDataset.OnlineLink.Length) 
            {
                sb.Append("onlink=\"").Append(this.xmlEsc(mdDataset.OnlineLink)).Append(END_ATT);
            }

            sb.Append("folder=\"").Append(mdDataset.IsFolder ? TRUE : FALSE).Append(END_ATT);
            sb.Append(">");

            //
            // Document
            //
            string content = mdDataset.Document;
            // The metadata document is placed inside an XML comment, so its markup is not parsed
            // as ArcXML elements; a document that lacks an "<?xml " declaration gets one added in
            // front.
            bool asXML = content.StartsWith("<?xml ");
            if(asXML) 
            {
                sb.Append("<!--").Append(mdDataset.Document).Append("-->");
            } 
            else 
            {
                sb.Append("<!--").Append("<?xml version=\"1.0\"?>\n").Append(mdDataset.Document).Append("-->");
            }
            
            //
            // Envelope
            //
            bool hasEnv = mdDataset.HasEnvelope;
            sb.Append("<ENVELOPE ");
            // Without an envelope, the constants describe a one-degree box in the corner of the
            // world, e.g. minx="-180" maxx="-179" miny="-90" maxy="-89".
            sb.Append("minx=\"").Append(hasEnv ? doub(mdDataset.MinX) : doub(minx)).Append(END_ATT);
            sb.Append("maxx=\"").Append(hasEnv ? doub(mdDataset.MaxX) : doub(maxx)).Append(END_ATT);
            sb.Append("miny=\"").Append(hasEnv ? doub(mdDataset.MinY) : doub(miny)).Append(END_ATT);
            sb.Append("maxy=\"").Append(hasEnv ? doub(mdDataset.MaxY) : doub(maxy)).Append("\"/>");

            //
            // Thumbnail
            //
            if (mdDataset.HasThumbnail) 
            {
                sb.Append("<THUMBNAIL>");
                // The thumbnail fetcher writes its content straight into the same builder, between
                // the `THUMBNAIL` tags.
                mdDataset.FetchThumbnail.FetchThumbnail(sb);
                sb.Append("</THUMBNAIL>");
            }

            sb.Append("   </PUT_METADATA>");
            sb.Append("  </PUBLISH_METADATA>\n");
            sb.Append(" </REQUEST>\n");
            sb.Append("</ARCXML>");

            string resp = null;
            try 
            {
                // A send failure becomes a failed response rather than an exception, e.g. a
                // message "Error sending request: timeout" from `sendArcXML` becomes "IMS: Error
                // sending request: timeout".
                resp = sendArcXML(sb.ToString());
            } 
            catch (System.Exception e) 
            {
                return new MetadataPublishResponse("IMS: " + e.Message, false, false);
            }
            
            if (null == resp) 
            {
                string sMsg = string.Format(Utils.GetResString(IDS_IMS_NULL_RESPONSE));
                return new MetadataPublishResponse(sMsg, false, false);
            }

            // parse the results and check that the request was completed ok
            int idx = resp.IndexOf("<METADATA_ACTION>");
            // The reply is scanned as plain text, not parsed as XML; a `METADATA_ACTION` element
            // takes priority over an `ERROR` element.
            if (0 <= idx) 
            {
                // 17 is the length of "<METADATA_ACTION>", so `idx` now points at the first
                // character of the action text.
                idx += 17;
                int end = resp.IndexOf("</METADATA_ACTION>");

                String res = resp.Substring(idx, end - idx);
                // "OK" is tested before "REPLACED", so an action containing both is reported as a
                // plain success, not as a replacement.
                if (0 <= res.IndexOf("OK")) 
                {
                    return new MetadataPublishResponse(null, true, false);
                }
                
                if (0 <= res.IndexOf(("REPLACED"))) 
                {
                    return new MetadataPublishResponse(null, true, true);
                }

                // Any other action text is returned, trimmed, as the error message.
                return new MetadataPublishResponse(res.Trim(), false, false);
            }

            idx = resp.IndexOf("<ERROR>");
            if (0 <= idx) 
            {
                // 7 is the length of "<ERROR>".
                idx += 7;
                int end = resp.IndexOf("</ERROR>");

                string res = resp.Substring(idx, end - idx);            
                return new MetadataPublishResponse(res.Trim(), false, false);
            }
            
            // When the reply has neither element, a generic localized unknown-error message is
            // returned.
            return new MetadataPublishResponse(Utils.GetResString(IDS_IMS_UNKNOWN_ERROR), false, false);
        }

        private string sendArcXML(string request)
        {
            // The service description doubles as the request agent; it is configured from the
            // inherited connection properties and cast to `IIMSAxlRequest`.
            if (axlAgent == null) 
            {
                IIMSServiceDescription sd = new IMSServiceNameClass();
                sd.UserName= this.Username;
                sd.Password= this.Password;
                sd.URL = this.ServiceURL;
                sd.Name = this.ServiceName;
                axlAgent = sd as IIMSAxlRequest;
            }

            try 
            {
                return axlAgent.SendAxlRequest(request, false, null ,false, false);
            } 
            catch (System.Exception e) 
            {
                // Wraps any agent failure in a plain `Exception` with a fixed prefix; `Publish`
                // catches it, while `GetRootDocumentUUID` lets it propagate.
                throw new System.Exception("Error sending request: " + e.Message);
            }
        }

        private string doub(double d) 
        {
            // Invariant culture keeps the decimal point fixed in the request, e.g. -179.5 stays
            // "-179.5" even on systems that would print "-179,5".
            return Convert.ToString(d, System.Globalization.CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Sends a `GET_ROOT_DATASET` request and returns the first docid attribute in the reply,
        /// or null when none can be read.
        /// </summary>
        public string GetRootDocumentUUID() 
        {
            StringBuilder sb = new StringBuilder(INIT_BUF_SIZE);
            sb.Append("<ARCXML version=\"1.1\">");
            sb.Append("<REQUEST><GET_METADATA><GET_ROOT_DATASET/></GET_METADATA></REQUEST></ARCXML>");

            string resp = this.sendArcXML(sb.ToString());
            return this.extractDocID(resp);            
        }

        private string extractDocID(string res) 
        {
            int idx = res.IndexOf("docid=\"");
            int end;
            string docid;

            if (0 <= idx) 
            {
                // 7 is the length of docid=" so `idx` now points at the first character of the id.
                idx += 7;
                end = res.IndexOf("\"", idx + 1);
                try 
                {
                    // If no closing quote is found, `end` is -1 and `Substring` throws; that
                    // exception is caught and null is returned instead.
                    docid = res.Substring(idx, end - idx);
                } 
                catch (Exception) 
                {
                    docid = null;
                }
            } 
            else 
            {
                return null;
            }
            return docid;
        }
    }

    public class MockArcIMS : AbstractPublishHelper
    {
        public override IMetadataPublishResponse Publish(IMetadataDataset mdDataset)
        {
            IMetadataPublishResponse mdResp = new MetadataPublishResponse(null, true, false);
            return mdResp;
        } 
    }
}
