/*
 * Fans each publisher call out to a fixed list of child publishers given at construction.
 * Capability checks succeed if any child succeeds. Extraction runs every child in order into the
 * same dataset list, with this object installed as each child's error handler, so child errors are
 * forwarded to the handler set on the composite.
 */
namespace ESRI.ArcGIS.GpMetadataFunctions.MDPublisher
{
    using System.Collections;

    internal class CompositePublisher : IMetadataPublisher, IMetadataPublishErrors
    {
        private IMetadataPublishErrors errorHandler;
        private IMetadataDatasetFactory factory;
        private IList pubList = new ArrayList();

        public CompositePublisher(IMetadataPublisher[] publishers)
        {
            for (int i = 0; i < publishers.Length; i++) 
            {
                pubList.Add(publishers[i]);
            }
        }

		/// <summary>
		/// Stops at the first child that can extract the sources.
		/// </summary>
		public bool CanExtract(object[] sources) 
		{
			for (int i = 0; i < pubList.Count; i++) 
			{
				if (((IMetadataPublisher)pubList[i]).CanExtract(sources)) 
				{
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// Unlike `CanExtract`, every child is called even after one returns true, so each child
		/// records the sources; the result is true if any child accepted them.
		/// </summary>
		public bool SetExtract(object[] sources) 
		{
			bool ret = false;
			for (int i = 0; i < pubList.Count; i++) 
			{
				if (((IMetadataPublisher)pubList[i]).SetExtract(sources)) 
				{
					ret = true;
				}
			}
			return ret;
		}

        /// <summary>
        /// Children append to the shared list in list order; each is given this object as its error
        /// handler just before it runs.
        /// </summary>
        public void ExtractDatasets(IList mdDatasets)
        {
            for (int i = 0; i < pubList.Count; i++) 
            {
                ((IMetadataPublisher)pubList[i]).ErrorHandler = this;
                ((IMetadataPublisher)pubList[i]).ExtractDatasets(mdDatasets);
            }
        }

        public IMetadataPublishErrors ErrorHandler
        {
            get
            {
                return this.errorHandler;
            }
            set
            {
                this.errorHandler = value;
            }
        }

        public IMetadataDatasetFactory MetadataDatasetFactory
        {
            get
            {
                return this.factory;
            }
            set
            {
                this.factory = value;
                // The factory is pushed to the children present now; the child list never changes
                // after construction.
                for (int i = 0; i < pubList.Count; i++) 
                {
                    ((IMetadataPublisher)pubList[i]).MetadataDatasetFactory = value;
                }
            }
        }

        /// <summary>
        /// Errors reported by children go to the outer handler; with no handler set they are
        /// dropped silently.
        /// </summary>
        public void InvalidSource(object o)
        {
            if (this.errorHandler != null)
            {
                this.errorHandler.InvalidSource(o);
            }

        }

        public void UnableToWritePublishedDocID()
        {
            if (this.errorHandler != null) 
            {
                this.errorHandler.UnableToWritePublishedDocID();
            }
        }
    }
}
