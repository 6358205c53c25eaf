// Stand-in for the host's metadata-translator rule library (ESRI.ArcGIS.MetadataTranslator).
// The model holds facts (a name with its values) and copy rules (target <- source). Assertions come
// as text lines ("name = value", "name <- source"), as XML (<assert name="n">value</assert>,
// <rule name="n" from="s"/>) or from an ISO code-list catalogue. A schema model is read from text
// lines "required = name". A template is the output XML, in which an element with the attribute
// t:select="name" (t = http://www.esri.com/metadata/translator/template/) is written once per value
// of the name, and t:required="yes" reports a name without values.
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;

namespace ESRI.ArcGIS.MetadataTranslator
{
	public interface ILog
	{
		bool IsDebugEnabled { get; }
		bool IsInfoEnabled { get; }
		void Debug(string message);
		void Info(string message);
		void Error(string message);
	}

	/// <summary>
	/// Logs write to the one configured appender. Levels: 1 errors, 2 also information, 3 also debug.
	/// </summary>
	public static class LogFactory
	{
		private static TextWriter appender;

		public static int Level { get; set; } = 2;

		public static void ConfigureAppender(TextWriter writer) { appender = writer; }

		public static ILog CreateLog(string name) { return new Log(name); }

		public static void SetLogLevel(string level)
		{
			switch (level.Trim().ToLowerInvariant())
			{
				case "error": Level = 1; break;
				case "info": Level = 2; break;
				case "debug": Level = 3; break;
				default: Level = int.Parse(level); break;
			}
		}

		private class Log : ILog
		{
			private readonly string name;
			public Log(string name) { this.name = name; }
			public bool IsDebugEnabled { get { return Level >= 3; } }
			public bool IsInfoEnabled { get { return Level >= 2; } }
			public void Debug(string message) { if (IsDebugEnabled) Write("DEBUG", message); }
			public void Info(string message) { if (IsInfoEnabled) Write("INFO", message); }
			public void Error(string message) { if (Level >= 1) Write("ERROR", message); }
			private void Write(string level, string message)
			{
				try
				{
					if (appender != null)
					{
						appender.WriteLine(level + " " + name + ": " + message);
						appender.Flush();
					}
				}
				catch (ObjectDisposedException) { }
			}
		}
	}

	public interface IAssert
	{
		void Assert(string name, string value);
		void AddRule(string target, string source);
	}

	public interface ITracer
	{
		void Trace(string message);
	}

	public class TracerLog : ITracer
	{
		private readonly ILog log;
		public TracerLog(ILog log) { this.log = log; }
		public void Trace(string message) { log.Debug(message); }
	}

	public interface ISolver
	{
		ITracer Tracer { get; set; }
		IList<string> Solve(string name);
	}

	public interface IModel : IAssert, ISolver
	{
		void EvaluateRules();
	}

	/// <summary>
	/// A solver for one relation. Solve(null) gives its main value; other fields are named.
	/// </summary>
	public interface IPredicate
	{
		IList<string> Solve(string field);
	}

	public class TypeDef
	{
		public TypeDef(string ns, string name) { Namespace = ns; Name = name; }
		public string Namespace { get; private set; }
		public string Name { get; private set; }
		public IPredicate Solver { get; set; }
	}

	public interface IExtendLogic
	{
		void AddRelation(TypeDef type);
	}

	public interface IModelFactory
	{
		IModel CreateModel();
		Schema.ISchemaModel CreateSchemaModel(string filename);
	}

	public class ModelFactory : IModelFactory
	{
		public IModel CreateModel() { return new Model(); }
		public Schema.ISchemaModel CreateSchemaModel(string filename) { return new Schema.SchemaModel(); }
	}

	/// <summary>
	/// Facts and rules. A relation "name" answers "name" and "name/field".
	/// </summary>
	class Model : IModel, IExtendLogic
	{
		private readonly Dictionary<string, List<string>> facts = new Dictionary<string, List<string>>();
		private readonly List<KeyValuePair<string, string>> rules = new List<KeyValuePair<string, string>>();
		private readonly Dictionary<string, IPredicate> relations = new Dictionary<string, IPredicate>();

		public ITracer Tracer { get; set; }

		public void Assert(string name, string value)
		{
			List<string> values;
			if (!facts.TryGetValue(name, out values))
				facts[name] = values = new List<string>();
			values.Add(value);
		}

		public void AddRule(string target, string source) { rules.Add(new KeyValuePair<string, string>(target, source)); }

		public void AddRelation(TypeDef type) { relations[type.Name] = type.Solver; }

		public IList<string> Solve(string name)
		{
			List<string> values;
			IPredicate relation;
			int slash = name.IndexOf('/');
			string relationName = slash < 0 ? name : name.Substring(0, slash);
			if (facts.TryGetValue(name, out values))
				values = new List<string>(values);
			else if (relations.TryGetValue(relationName, out relation))
				values = new List<string>(relation.Solve(slash < 0 ? null : name.Substring(slash + 1)));
			else
				values = new List<string>();
			if (Tracer != null)
				Tracer.Trace("solved " + name + ": " + values.Count + " value(s)");
			return values;
		}

		/// <summary>
		/// Applies the rules until no rule adds a value.
		/// </summary>
		public void EvaluateRules()
		{
			for (bool changed = true; changed; )
			{
				changed = false;
				foreach (KeyValuePair<string, string> rule in rules)
					foreach (string value in Solve(rule.Value))
						if (!facts.ContainsKey(rule.Key) || !facts[rule.Key].Contains(value))
						{
							Assert(rule.Key, value);
							changed = true;
						}
			}
		}
	}
}

namespace ESRI.ArcGIS.MetadataTranslator.BuiltIns
{
	/// <summary>
	/// The source metadata in base64, with its file name, description and MD5 digest as fields.
	/// </summary>
	public class Base64SourcePredicate : IPredicate
	{
		private readonly Dictionary<string, string> fields = new Dictionary<string, string>();

		public Base64SourcePredicate(string base64, string filename, string description, string md5)
		{
			fields["data"] = base64;
			fields["filename"] = filename;
			fields["description"] = description;
			fields["md5"] = md5;
		}

		public IList<string> Solve(string field)
		{
			string value;
			return fields.TryGetValue(field ?? "data", out value) && value != null ? new[] { value } : new string[0];
		}
	}
}

namespace ESRI.ArcGIS.MetadataTranslator.Schema
{
	/// <summary>
	/// Told of each failure; returns whether validation goes on.
	/// </summary>
	public interface IValidationObserver
	{
		bool ValidationError(string variable, string message);
	}

	public class ValidationLog : IValidationObserver
	{
		private readonly ILog log;
		private readonly bool stopOnError;
		public ValidationLog(ILog log, bool stopOnError) { this.log = log; this.stopOnError = stopOnError; }
		public bool ValidationError(string variable, string message)
		{
			log.Error(variable + ": " + message);
			return !stopOnError;
		}
	}

	public class ValidationObserverTee : IValidationObserver
	{
		private readonly IValidationObserver first, second;
		public ValidationObserverTee(IValidationObserver first, IValidationObserver second) { this.first = first; this.second = second; }
		public bool ValidationError(string variable, string message)
		{
			bool a = first.ValidationError(variable, message);
			bool b = second.ValidationError(variable, message);
			return a && b;
		}
	}

	public class ValidationErrors : IValidationObserver
	{
		private readonly bool stopOnError;
		public ValidationErrors(bool stopOnError) { this.stopOnError = stopOnError; }
		public bool HasError { get; private set; }
		public bool ValidationError(string variable, string message)
		{
			HasError = true;
			return !stopOnError;
		}
	}

	public interface ISchemaModel
	{
		IValidationObserver Observer { get; set; }
		void ValidateModel(ISolver model);
	}

	/// <summary>
	/// Reads "required = name" assertions and reports each required name that has no value.
	/// </summary>
	class SchemaModel : ISchemaModel, IAssert
	{
		private readonly List<string> required = new List<string>();

		public IValidationObserver Observer { get; set; }

		public void Assert(string name, string value)
		{
			if (name != "required")
				throw new ArgumentException("Unknown schema assertion: " + name);
			required.Add(value);
		}

		public void AddRule(string target, string source)
		{
			throw new ArgumentException("A schema has no rules: " + target);
		}

		public void ValidateModel(ISolver model)
		{
			foreach (string name in required)
				if (model.Solve(name).Count == 0 && !Observer.ValidationError(name, "a value is required"))
					return;
		}
	}
}

namespace ESRI.ArcGIS.MetadataTranslator.IO
{
	using System.Xml.XPath;

	/// <summary>
	/// Told of each assertion that can't be read; returns whether reading goes on.
	/// </summary>
	public interface IAssertionReaderErrorHandler
	{
		bool Error(string source, int line, string message);
	}

	public class AssertionErrorHandlerLog : IAssertionReaderErrorHandler
	{
		private readonly ILog log;
		private readonly bool stopOnError;
		public AssertionErrorHandlerLog(ILog log, bool stopOnError) { this.log = log; this.stopOnError = stopOnError; }
		public bool Error(string source, int line, string message)
		{
			log.Error(source + "(" + line + "): " + message);
			return !stopOnError;
		}
	}

	public class AssertionReaderErrors : IAssertionReaderErrorHandler
	{
		private readonly bool stopOnError;
		public AssertionReaderErrors(bool stopOnError) { this.stopOnError = stopOnError; }
		public bool HasErrors { get; private set; }
		public bool Error(string source, int line, string message)
		{
			HasErrors = true;
			return !stopOnError;
		}
	}

	public class AssertionErrorHandlerTee : IAssertionReaderErrorHandler
	{
		private readonly IAssertionReaderErrorHandler first, second;
		public AssertionErrorHandlerTee(IAssertionReaderErrorHandler first, IAssertionReaderErrorHandler second) { this.first = first; this.second = second; }
		public bool Error(string source, int line, string message)
		{
			bool a = first.Error(source, line, message);
			bool b = second.Error(source, line, message);
			return a && b;
		}
	}

	/// <summary>
	/// Opens a source by URL or path, relative ones against BaseUri.
	/// </summary>
	public class AssertionResolver
	{
		public string BaseUri { get; set; }
		public string SourceLocator { get; set; }

		public Stream Open(string location)
		{
			Uri uri;
			if (BaseUri != null)
				uri = new Uri(new Uri(BaseUri), location);
			else if (!Uri.TryCreate(location, UriKind.Absolute, out uri))
				uri = new Uri(Path.GetFullPath(location));
			return (Stream)new XmlUrlResolver().GetEntity(uri, null, typeof(Stream));
		}
	}

	public interface IAssertionReader
	{
		IAssertionReaderErrorHandler ErrorHandler { get; set; }
		AssertionResolver Resolver { get; }
		void Read(string location);
	}

	public abstract class AssertionReaderBase : IAssertionReader
	{
		protected readonly IAssert model;
		protected AssertionReaderBase(IAssert model) { this.model = model; }

		public IAssertionReaderErrorHandler ErrorHandler { get; set; }
		public AssertionResolver Resolver { get; } = new AssertionResolver();

		public void Read(string location)
		{
			using (Stream stream = Resolver.Open(location))
				Read(stream, Resolver.SourceLocator ?? location);
		}

		protected abstract void Read(Stream stream, string source);

		/// <summary>
		/// Reports a failure; true when reading goes on.
		/// </summary>
		protected bool Error(string source, int line, string message)
		{
			return ErrorHandler == null || ErrorHandler.Error(source, line, message);
		}
	}

	/// <summary>
	/// Text lines "name = value" and "target &lt;- source"; blank lines and "#" comments are skipped.
	/// </summary>
	public class AssertionReader : AssertionReaderBase
	{
		public AssertionReader(IAssert model) : base(model) { }

		protected override void Read(Stream stream, string source)
		{
			StreamReader reader = new StreamReader(stream);
			int lineNumber = 0;
			for (string line = reader.ReadLine(); line != null; line = reader.ReadLine())
			{
				lineNumber++;
				line = line.Trim();
				if (line.Length == 0 || line.StartsWith("#"))
					continue;
				int rule = line.IndexOf("<-");
				int eq = line.IndexOf('=');
				try
				{
					if (0 < rule)
						model.AddRule(line.Substring(0, rule).Trim(), line.Substring(rule + 2).Trim());
					else if (0 < eq)
						model.Assert(line.Substring(0, eq).Trim(), line.Substring(eq + 1).Trim());
					else if (!Error(source, lineNumber, "Cannot read: " + line))
						return;
				}
				catch (ArgumentException e)
				{
					if (!Error(source, lineNumber, e.Message))
						return;
				}
			}
		}
	}

	/// <summary>
	/// &lt;assert name="n"&gt;value&lt;/assert&gt; and &lt;rule name="n" from="s"/&gt; under any root element.
	/// </summary>
	public class AssertionXmlReader : AssertionReaderBase
	{
		public AssertionXmlReader(IAssert model) : base(model) { }

		protected override void Read(Stream stream, string source)
		{
			Read(XmlReader.Create(stream), source);
		}

		public void Read(XmlReader reader)
		{
			Read(reader, Resolver.SourceLocator);
		}

		private void Read(XmlReader reader, string source)
		{
			XmlDocument doc = new XmlDocument { XmlResolver = null };
			doc.Load(reader);
			foreach (XmlNode node in doc.DocumentElement.ChildNodes)
			{
				XmlElement e = node as XmlElement;
				if (e == null)
					continue;
				if (e.LocalName == "assert" && e.HasAttribute("name"))
					model.Assert(e.GetAttribute("name"), e.InnerText);
				else if (e.LocalName == "rule" && e.HasAttribute("name") && e.HasAttribute("from"))
					model.AddRule(e.GetAttribute("name"), e.GetAttribute("from"));
				else if (!Error(source, 0, "Not an assertion: " + e.OuterXml))
					return;
			}
		}
	}

	/// <summary>
	/// Asserts each code-list dictionary's codes under the dictionary's id.
	/// </summary>
	public class CodelistCatalogueReader : AssertionReaderBase
	{
		public CodelistCatalogueReader(IAssert model) : base(model) { }

		protected override void Read(Stream stream, string source)
		{
			XPathNavigator doc = new XPathDocument(stream).CreateNavigator();
			foreach (XPathNavigator dictionary in doc.Select("//*[local-name()='CodeListDictionary']"))
			{
				string id = dictionary.Evaluate("string(@*[local-name()='id'])") as string;
				foreach (XPathNavigator code in dictionary.Select(".//*[local-name()='CodeDefinition']/*[local-name()='identifier']"))
					model.Assert(id, code.Value.Trim());
			}
		}
	}
}

namespace ESRI.ArcGIS.MetadataTranslator.Template
{
	public interface ITemplateNode
	{
		string Name { get; }
	}

	public class TemplateElement : ITemplateNode
	{
		public TemplateElement(string name) { Name = name; }
		public string Name { get; private set; }
	}

	public class GoalNode
	{
		public GoalNode(string variable) { Variable = variable; }
		public string Variable { get; private set; }
	}

	public class Solutions
	{
		public Solutions(IList<string> values) { Values = values; }
		public IList<string> Values { get; private set; }
	}

	public class TemplateUrl
	{
		public TemplateUrl(string workingPath, string template)
		{
			Uri uri;
			Url = Uri.TryCreate(template, UriKind.Absolute, out uri) ? uri.AbsoluteUri : new Uri(Path.Combine(workingPath, template)).AbsoluteUri;
		}
		public string Url { get; private set; }
	}

	public interface IGeneratorObserver
	{
		bool FailedGoal(GoalNode goal);
		void GenerateElement(TemplateElement elem);
		bool GenerateError(Generator.ErrorCode errorCode, ITemplateNode node, Solutions solutions);
		void GenerateGoal(GoalNode goal, Solutions solutions);
		bool GenerateRequiredFailure(ITemplateNode node, string variableName);
	}

	public class GeneratorObserverLog : IGeneratorObserver
	{
		private readonly ILog log;
		private readonly bool stopOnError;

		public GeneratorObserverLog(ILog log, bool stopOnError) { this.log = log; this.stopOnError = stopOnError; }

		public bool HasErrors { get; private set; }

		public static string GetErrorMessage(Generator.ErrorCode errorCode, ITemplateNode node, Solutions solutions)
		{
			return errorCode + " at element " + node.Name;
		}

		public static string GetRequiredErrorMessage(ITemplateNode node, string variableName)
		{
			return "Required " + variableName + " has no value for element " + node.Name;
		}

		public bool FailedGoal(GoalNode goal)
		{
			log.Debug("no value: " + goal.Variable);
			return true;
		}

		public void GenerateElement(TemplateElement elem) { log.Debug("element: " + elem.Name); }

		public bool GenerateError(Generator.ErrorCode errorCode, ITemplateNode node, Solutions solutions)
		{
			HasErrors = true;
			log.Error(GetErrorMessage(errorCode, node, solutions));
			return !stopOnError;
		}

		public void GenerateGoal(GoalNode goal, Solutions solutions)
		{
			log.Debug(goal.Variable + ": " + solutions.Values.Count + " value(s)");
		}

		public bool GenerateRequiredFailure(ITemplateNode node, string variableName)
		{
			HasErrors = true;
			log.Error(GetRequiredErrorMessage(node, variableName));
			return !stopOnError;
		}
	}

	/// <summary>
	/// Writes a template with the solver's values; stops when the observer says so.
	/// </summary>
	public class Generator
	{
		public const string TEMPLATE_NAMESPACE = "http://www.esri.com/metadata/translator/template/";

		public enum ErrorCode
		{
			SolveFailed
		}

		private readonly XmlWriter writer;
		private bool stopped;

		public Generator(XmlWriter writer) { this.writer = writer; }

		public IGeneratorObserver Observer { get; set; }
		public ISolver Solver { get; set; }

		public void Generate(TemplateUrl template)
		{
			XmlDocument doc = new XmlDocument();
			doc.Load(template.Url);
			stopped = false;
			writer.WriteStartDocument();
			Walk(doc.DocumentElement);
			writer.WriteEndDocument();
			writer.Flush();
		}

		private void Walk(XmlElement e)
		{
			string select = e.GetAttribute("select", TEMPLATE_NAMESPACE);
			TemplateElement node = new TemplateElement(e.Name);
			if (select.Length == 0)
			{
				Start(e);
				foreach (XmlNode child in e.ChildNodes)
				{
					if (stopped)
						break;
					if (child is XmlElement)
						Walk((XmlElement)child);
					else if (child is XmlText || child is XmlCDataSection)
						writer.WriteString(child.Value);
				}
				writer.WriteEndElement();
				Observer.GenerateElement(node);
				return;
			}

			GoalNode goal = new GoalNode(select);
			IList<string> values;
			try
			{
				values = Solver.Solve(select);
			}
			catch (Exception)
			{
				stopped = !Observer.GenerateError(ErrorCode.SolveFailed, node, new Solutions(new string[0]));
				return;
			}
			if (values.Count == 0)
			{
				stopped = !Observer.FailedGoal(goal);
				if (!stopped && e.GetAttribute("required", TEMPLATE_NAMESPACE) == "yes")
					stopped = !Observer.GenerateRequiredFailure(node, select);
				return;
			}
			Observer.GenerateGoal(goal, new Solutions(values));
			foreach (string value in values)
			{
				Start(e);
				writer.WriteString(value);
				writer.WriteEndElement();
				Observer.GenerateElement(node);
			}
		}

		private void Start(XmlElement e)
		{
			writer.WriteStartElement(e.Prefix, e.LocalName, e.NamespaceURI);
			foreach (XmlAttribute a in e.Attributes)
				if (a.NamespaceURI != TEMPLATE_NAMESPACE && a.Value != TEMPLATE_NAMESPACE)
					writer.WriteAttributeString(a.Prefix, a.LocalName, a.NamespaceURI, a.Value);
		}
	}
}
