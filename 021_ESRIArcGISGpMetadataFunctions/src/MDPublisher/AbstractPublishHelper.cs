/*
 * Base for publish helpers: it stores the username, password, service URL and service name as
 * plain properties, and leaves `Publish` to subclasses such as the IMS helper, which reads these
 * values when it first connects.
 */
namespace ESRI.ArcGIS.GpMetadataFunctions.MDPublisher
{
    public abstract class AbstractPublishHelper : IMetadataPublishHelper 
    {
        private string username;
        private string password;
        private string serviceURL;
        private string serviceName;
        
        public abstract IMetadataPublishResponse Publish(IMetadataDataset mdDataset);

        public string Username
        {
            set
            {
                username = value;
            }
            get
            {
                return username;
            }
        }
 
        public string Password
        {
            set
            {
                password = value;
            }
            get
            {
                return password;
            }
        }
  
        public string ServiceName
        {
            set
            {
                serviceName = value;
            }
            get
            {
                return serviceName;
            }
        }
 
        public string ServiceURL
        {
            set
            {
                serviceURL = value;
            }
            get
            {
                return serviceURL;
            }
        }  
    } 
}
