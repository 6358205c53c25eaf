using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.GpMetadataFunctions;
using Microsoft.Win32;

// The translator library logs to one appender per process, which each ESRITranslator run sets, so
// the tests run one after another.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

/// <summary>
/// Runs tools as the host does, in an installation and a machine registry of the test run's own,
/// and writes the small files that the tools read.
/// </summary>
static class Gp
{
	public static readonly string Installation = "GpMetadataTests" + Process.GetCurrentProcess().Id;

	static Gp()
	{
		Environment.SetEnvironmentVariable("ESRIActiveInstallation", Installation);
		Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", NewDir());
		// The first factory stores the TLS setting of the installation; the key is dropped at once.
		new MetadataToolsFactory();
		DeleteInstallation();
	}

	public static void DeleteInstallation()
	{
		Registry.CurrentUser.DeleteSubKeyTree(@"SOFTWARE\ESRI\" + Installation, false);
	}

	public const string Roads = "<?xml version=\"1.0\"?><metadata><idinfo><citation><citeinfo><title>Roads &amp; Rails</title>"
		+ "<onlink>http://example.org/roads?a=1&amp;b=2</onlink></citeinfo></citation><descript><abstract>County roads.</abstract></descript></idinfo>"
		+ "<metainfo><metc>GIS office</metc></metainfo></metadata>";

	public static string NewDir()
	{
		string dir = Path.Combine(Path.GetTempPath(), "gpmd" + Guid.NewGuid().ToString("N"));
		Directory.CreateDirectory(dir);
		return dir;
	}

	public static string Write(string dir, string name, string text)
	{
		string path = Path.Combine(dir, name);
		File.WriteAllText(path, text);
		return path;
	}

	public static IGPFunction Tool(string name)
	{
		return new MetadataToolsFactory().GetFunction(name);
	}

	/// <summary>
	/// The tool's parameters with the values given as "name=value"; a coded value is given by its code.
	/// </summary>
	public static IArray Parameters(IGPFunction tool, params string[] values)
	{
		IArray parameters = tool.ParameterInfo;
		foreach (string v in values)
		{
			string name = v.Substring(0, v.IndexOf('='));
			IGPParameter p = Param(parameters, name);
			((IGPParameterEdit)p).Value = p.DataType.CreateValue(v.Substring(name.Length + 1));
		}
		return parameters;
	}

	public static IGPParameter Param(IArray parameters, string name)
	{
		for (int i = 0; i < parameters.Count; i++)
			if (((IGPParameter)parameters.get_Element(i)).Name == name)
				return (IGPParameter)parameters.get_Element(i);
		throw new ArgumentException(name);
	}

	public static string Value(IArray parameters, string name)
	{
		IGPValue value = Param(parameters, name).Value;
		return value == null ? null : value.GetAsText();
	}

	/// <summary>
	/// Validate with updated values, then Execute; gives all messages.
	/// </summary>
	public static IGPMessages Run(IGPFunction tool, IArray parameters)
	{
		IGPMessages messages = new GPMessagesClass();
		messages.Add((IGPMessage)tool.Validate(parameters, true, null));
		if (!((IGPMessage)messages).IsError())
			tool.Execute(parameters, null, null, messages);
		return messages;
	}

	public static IGPMessages Run(string tool, params string[] values)
	{
		IGPFunction function = Tool(tool);
		return Run(function, Parameters(function, values));
	}

	public static string Text(IGPMessages messages, esriGPMessageType type)
	{
		return string.Join("\n", Enumerable.Range(0, messages.Count).Select(messages.GetMessage)
			.Where(m => m.Type == type && !string.IsNullOrEmpty(m.Description)).Select(m => m.Description));
	}

	public static string Errors(IGPMessages messages)
	{
		return Text(messages, esriGPMessageType.esriGPMessageTypeError);
	}
}
