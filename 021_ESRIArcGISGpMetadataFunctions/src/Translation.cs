/*
 * Loads a translator description from an XML file and keeps its settings: name, XSLT, optional log
 * file and level, stop-on-errors mode, import entries, at most one template and any validator
 * files. Import later feeds each import entry into an assertion model through a reader chosen per
 * entry. Validate builds a schema model from each validator file and checks a solver model against
 * it. Relative references are resolved against the working folder by ExtractUrl before reading.
 */
using ESRI.ArcGIS.MetadataTranslator;
using ESRI.ArcGIS.MetadataTranslator.Schema;
using System.Collections.Generic;
using System;
using System.IO;
using System.Xml;

using ESRI.ArcGIS.MetadataTranslator.IO;

namespace ESRI.ArcGIS.GpMetadataFunctions
{
	/// <summary>
	/// Reads a translator file.
	/// </summary>
	public class Translation
	{
		// reads stopOnErrors values from translator description
		private const string STOP_ON_ERRORS_YES = "yes";
		private const string STOP_ON_ERRORS_NO = "no";
		private const string STOP_ON_ERRORS_ANY = "any";

		/// <summary>
		/// One log shared by all instances; Import and getReader write to it, while Validate
		/// creates its own log named Validation.
		/// </summary>
		private static ILog log = LogFactory.CreateLog("Translation");

		private string name;
		private string template;
		private string xslt;
		private string logFile;
		private string logLevel;
		private bool _xsltOnly;
		private string[] validators;
		private IList<ModelImport> imports = new List<ModelImport>();
		private TranslatorStopOnErrors stopOnErrors;
		private string filename;
		private string workingFolder;

		/// <summary>
		/// The constructor does all the parsing. It throws on a missing name or xslt attribute, an
		/// unknown stopOnErrors value, or more than one template, so a constructed object always
		/// has a name and an XSLT.
		/// </summary>
		public Translation (string workingFolder, string filename)
		{
			this.workingFolder = workingFolder;
			this.filename = filename;

			FileStream fis = File.OpenRead(filename);
			XmlDocument doc = new XmlDocument();
			// A null resolver stops the document from fetching external DTDs or entities while
			// loading.
			doc.XmlResolver = null;
			doc.Load(fis);
			fis.Close();

			XmlNode node = doc.SelectSingleNode("/translator/@name");
			if (node == null)
				throw new Exception ("Translator does not have a name.");

			name = node.Value;

			node = doc.SelectSingleNode("/translator/@xslt");
			if (node != null)
				xslt = node.Value;
			else
				throw new Exception ("An XSLT file must be declared for a translator.");

			node = doc.SelectSingleNode("/translator/@log");
			if (node != null)
				logFile = node.Value;

			// The value is lowercased before matching, so "YES" gives Yes and "Any" gives Any. A
			// missing attribute means No, and any other value throws.
			node = doc.SelectSingleNode("/translator/@stopOnErrors");
			if (node != null)
			{
				// set sopOnErrors
				if (STOP_ON_ERRORS_NO.Equals(node.Value.ToLower()))
				{
					stopOnErrors = TranslatorStopOnErrors.No;
				}
				else if (STOP_ON_ERRORS_YES.Equals(node.Value.ToLower()))
				{
					stopOnErrors = TranslatorStopOnErrors.Yes;
				}
				else if (STOP_ON_ERRORS_ANY.Equals(node.Value.ToLower()))
				{
					stopOnErrors = TranslatorStopOnErrors.Any;
				}
				else
				{
					throw new Exception("Unrecognized value of stopOnErrors attribute, found: " + node.Value);
				}
			}
			else
			{
				stopOnErrors = TranslatorStopOnErrors.No;
			}

			node = doc.SelectSingleNode("/translator/@logLevel");
			if (node != null)
				logLevel = node.Value;

			// Each import element becomes a ModelImport in document order. Elements without an
			// href are skipped, and missing type, class or base attributes stay null.
			XmlNodeList nodes = doc.SelectNodes("/translator/import");
			for (int i = 0; i < nodes.Count; i++) 
			{
				string href = getAtt (nodes[i], "href");
				string type = getAtt (nodes[i], "type");
				string impClass = getAtt (nodes[i], "class");
				string baseUri = getAtt (nodes[i], "base");
				if (href != null)
				{
					imports.Add (new ModelImport(href, type, impClass, baseUri));
				}
			}

			// No template href marks the translator as XSLT-only with a null Template; one href
			// sets Template; two or more throw.
			nodes = doc.SelectNodes("/translator/template/@href");
			if (nodes != null)
			{
				if (nodes.Count == 0)
				{
					_xsltOnly = true;
				}
				else if (1 == nodes.Count)
				{
					template = nodes[0].Value;
				}
				else if (1 < nodes.Count)
				{
					throw new Exception ("Only one template is allowed for a translator.");
				}
			}

			// Validators is an empty array, not null, when no validate element has an href.
			nodes = doc.SelectNodes("/translator/validate/@href");
			validators = new string[nodes.Count];
			for (int i = 0; i < nodes.Count; i++)
			{
				validators[i] = nodes[i].Value;
			}
		}

		private string getAtt(XmlNode node, string name)
		{
			XmlAttribute att = node.Attributes[name];
			if (att != null)
				return att.Value;
			return null;
		}
		
		public TranslatorStopOnErrors StopOnErrors
		{
			get {return stopOnErrors;}
		}

		public string Name
		{
			get
			{
				return name;
			}
		}

		public string LogLevel
		{
			get
			{
				return logLevel;
			}
			set
			{
				logLevel = value;
			}
		}

		public string LogFile
		{
			get { return logFile; }
			set { logFile = value; }
		}

		/// <summary>
		/// Each read returns a new enumerator positioned before the first import.
		/// </summary>
		public IEnumerator<ModelImport> GetImports
		{
			get
			{
				return imports.GetEnumerator();
			}
		}

		public string[] Validators
		{
			get
			{
				return validators;
			}
		}

		public bool XsltOnly
		{
			get
			{
				return _xsltOnly;
			}
		}

		public string XSLT
		{
			get
			{
				return xslt;
			}
		}

		public string Template
		{
			get
			{
				return template;
			}
		}

		/// <summary>
		/// Entries for which getReader returns null are skipped. For the rest, the error handler
		/// and base URI are set only when given, and the file is read from the URL built by
		/// ExtractUrl.
		/// </summary>
		public void Import (IAssert model, IAssertionReaderErrorHandler errorHandler)
		{
			IEnumerator<ModelImport> modelImports = imports.GetEnumerator();
			while (modelImports.MoveNext())
			{
				IAssertionReader reader = getReader (modelImports.Current, model);
				if (reader != null)
				{
					if (errorHandler != null)
						reader.ErrorHandler = errorHandler;

					if (modelImports.Current.BaseUri != null)
						reader.Resolver.BaseUri = modelImports.Current.BaseUri;

					string filename = ExtractUrl (modelImports.Current.Filename);

					if (modelImports.Current.Filename != null)
						reader.Resolver.SourceLocator = filename;

					if (log.IsInfoEnabled)
						log.Info ("Importing: " + filename);

					reader.Read (filename);
				}
			}
		}

		/// <summary>
		/// Validators run in array order. Each one gets its own log-backed observer, teed with the
		/// caller's observer, whose flag is true only when stopOnErrors is Any. A validator file
		/// that reads with errors throws from createSchemaModel and stops the remaining validators.
		/// </summary>
		public void Validate (ISolver model, IValidationObserver observer)
		{
			for (int i = 0; i < validators.Length; i++)
			{
				string filename = ExtractUrl (validators[i]);

				ILog lg = LogFactory.CreateLog("Validation");
				IValidationObserver vo = new ValidationLog(lg, TranslatorStopOnErrors.Any == stopOnErrors);
				ValidationObserverTee val = new ValidationObserverTee (vo, observer);
				
				if (lg.IsInfoEnabled)
					lg.Info ("Validating using: " + filename);

				ISchemaModel vmodel = null;

				vmodel = createSchemaModel (filename, lg);

				vmodel.Observer = val;
				vmodel.ValidateModel(model);
			}
		}

		/// <summary>
		/// Reader errors go both to the log and to an error collector through a tee. The collector
		/// alone decides whether the schema model is returned or an exception is thrown.
		/// </summary>
		private ISchemaModel createSchemaModel (string filename, ILog log)
		{
			ModelFactory mfactory = new ModelFactory();

			ISchemaModel vmodel = mfactory.CreateSchemaModel(filename);
			AssertionReader reader = new AssertionReader((IAssert) vmodel);
			AssertionErrorHandlerLog logHandler = new AssertionErrorHandlerLog (log, false);
			AssertionReaderErrors errors = new AssertionReaderErrors (false);
			AssertionErrorHandlerTee ath = new AssertionErrorHandlerTee (logHandler, errors);
			reader.ErrorHandler = ath;

			reader.Read (filename);
			if (errors.HasErrors)
			{
				// model was not created
				throw new Exception(string.Format(Utils.GetResString("IDS_MODEL_CREATE_ERROR")));
			}

			return vmodel;
		}

		public string ExtractUrl (string filename)
		{
			Uri uri = new Uri (filename, UriKind.RelativeOrAbsolute);
			if (uri.IsAbsoluteUri)
				return uri.AbsoluteUri;

			uri = new Uri (Path.Combine (workingFolder, filename), UriKind.Absolute);
			return uri.AbsoluteUri;
		}

		/// <summary>
		/// Chooses a reader in fixed precedence: a named class; then the type values
		/// CodelistCatalogue, xml and text; then a filename containing ".xml"; then any other
		/// non-null filename, read as text. Type matching is exact and case-sensitive, and the
		/// absolute path is used only for the log message.
		/// </summary>
		private static IAssertionReader getReader (ModelImport modelImport, IAssert model)
		{
			string filename = modelImport.Filename;
			string fileAbsolute = Utils.GetAbsolutePath(filename);
			if (log.IsInfoEnabled)
				log.Info ("Importing into model: " + fileAbsolute);

			if (modelImport.ImportClassName != null)
			{
				log.Info ("importing custom assertions: " + modelImport.Filename);
				// The class is loaded by name and built with its parameterless constructor, so
				// that reader is not given the model. An instance that is not an IAssertionReader
				// yields null, which Import skips.
				Type type = Type.GetType (modelImport.ImportClassName);
				object instance = Activator.CreateInstance(type);
				return instance as IAssertionReader;
			}

			if ("CodelistCatalogue".Equals (modelImport.ImportType))
			{
				log.Info ("importing XML ISO CodeList assertions: " + modelImport.Filename);
				return new CodelistCatalogueReader (model);
			}

			if ("xml".Equals (modelImport.ImportType))
			{
				log.Info ("importing XML assertions: " + modelImport.Filename);
				return new AssertionXmlReader (model);
			}

			if ("text".Equals (modelImport.ImportType))
			{
				log.Info ("importing TEXT assertions: " + modelImport.Filename);
				return new AssertionReader (model);
			}

			// This is a case-sensitive substring test: "rules.xml.bak" matches, while "RULES.XML"
			// falls through to the text reader.
			if (0 <= filename.IndexOf (".xml"))
			{
				log.Info ("importing XML assertions: " + modelImport.Filename);
				return new AssertionXmlReader (model);
			}

			if (modelImport.Filename != null)
			{
				log.Info ("importing TEXT assertions: " + modelImport.Filename);
				return new AssertionReader (model);
			}

			log.Error ("invalid import: " + modelImport.ToString());
			return null;
		}
	}
}
