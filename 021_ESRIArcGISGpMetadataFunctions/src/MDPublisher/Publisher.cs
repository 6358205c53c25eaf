/*
 * Reads an XML configuration file that names, by type name, the classes used for publishing: a
 * dataset factory (optional, with a built-in default), a publish helper (required, from the
 * "service" attribute) and any number of extractor classes. The constructor only stores the names.
 * Types are resolved later with Type.GetType and created through their parameterless constructors.
 * The factory and the helper are created on first request and cached, while each call to
 * GetPublishers creates new extractor instances.
 */
using System;
using System.Xml ;
using System.IO ;

namespace ESRI.ArcGIS.GpMetadataFunctions.MDPublisher
{
    class Publisher
    {
        /// <summary>
        /// Used when the root element has no "factory" attribute.
        /// </summary>
        private const string DEFAULT_FACTORY_CLASS = "ESRI.ArcGIS.GpMetadataFunctions.MDPublisher.MetadataDatasetFactory" ;

        private string factoryClass;
        private string publisherHelperClass;
        
        /// <summary>
        /// Replaced in the constructor by an array with one slot per extract element, which may
        /// have zero slots.
        /// </summary>
        private string[] publishers = new string[0];
        
        private IMetadataDatasetFactory factoryInstance = null;
        private IMetadataPublishHelper publishHelperInstance = null;

        public Publisher(string filename)
        {
            System.IO.FileStream stream = System.IO.File.OpenRead(filename);
            System.Xml.XmlDocument doc = new XmlDocument();
            // Load throws on malformed XML, so construction fails before any attribute is read.
            doc.Load(stream);
            stream.Close();

            XmlNode node = null;

            node = doc.SelectSingleNode("/publisher/@factory");
            if (node != null)
            {
                factoryClass = node.Value;
            }
            else
            {
                factoryClass = DEFAULT_FACTORY_CLASS;
            }

            // Unlike the factory, the helper has no default: a missing "service" attribute makes
            // the constructor throw.
            node = doc.SelectSingleNode("/publisher/@service");
            if (node != null)
            {
                publisherHelperClass = node.Value;
            }
            else
            {
                throw new System.Exception("Publisher not found.");
            }

            XmlNodeList nodes = doc.SelectNodes("/publisher/extract");
            // No extract elements gives an empty array, so GetPublishers then returns an empty
            // array.
            int len = nodes == null ? 0 : nodes.Count;
            publishers = new string[len];
            if (nodes != null)
            {
                for (int i = 0 ; i < nodes.Count ; ++i)
                {
                    XmlElement e = nodes[i] as XmlElement;
                    if (e != null)
                    {
                        string s = e.GetAttribute("class");
                        // GetAttribute returns an empty string when the attribute is absent, so a
                        // missing and an empty class name both throw here.
                        if (s == null || s.Length == 0)
                        {
                            throw new Exception("Expected 'class' attribute on <extract> element.");
                        }
                        // Slots follow document order, so the extractors are later created in that
                        // order.
                        publishers[i] = s;
                    }
                }
            }
        }

        public IMetadataDatasetFactory GetMetadataDatasetFactory()
        {
            if (factoryInstance == null)
            {
                // Type.GetType returns null for an unknown name. A name without an assembly part
                // resolves only against the calling assembly and the core library.
                Type type = System.Type.GetType(factoryClass);
                if (null == type)
                {
                    throw new Exception("Cannot instantiate class '" + factoryClass + "'");
                }
                object instance = System.Activator.CreateInstance(type);
                // The cast throws InvalidCastException if the configured class does not implement
                // the interface. The instance is cached only after the cast succeeds.
                factoryInstance = (IMetadataDatasetFactory)instance;
            }
            return factoryInstance;
        }

        public IMetadataPublishHelper GetPublishHelper()
        {
            if (publishHelperInstance == null)
            {
                // Same lazy resolve-and-cache pattern as the factory, using the name from the
                // "service" attribute.
                Type type = System.Type.GetType(publisherHelperClass);
                if (null == type)
                {
                    throw new Exception("Cannot instantiate class '" + publisherHelperClass + "'");
                }
                object instance = System.Activator.CreateInstance(type);
                publishHelperInstance = (IMetadataPublishHelper)instance;
            }
            return publishHelperInstance;
        }


        /// <summary>
        /// Unlike the two getters above, this builds new instances on every call. An unresolvable
        /// name throws and discards any instances already created in this call.
        /// </summary>
        public IMetadataPublisher[] GetPublishers()
        {
            IMetadataPublisher[] list = new IMetadataPublisher[publishers.Length];
            for (int i = 0; i < publishers.Length; ++i)
            {
                Type type = System.Type.GetType(publishers[i]);
                if (null == type)
                {
                    throw new Exception("Unable to instantiate class '" + publishers[i] + "'");
                }
                object instance = System.Activator.CreateInstance(type);
                IMetadataPublisher publisher = (IMetadataPublisher)instance;
                list[i] = publisher;
            }
            return list;
        }
    }
}
