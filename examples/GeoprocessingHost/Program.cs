// A minimal host of the metadata tools: it creates the tool factory, gets a tool by name, fills
// the tool's parameters from name=value arguments, calls Validate and then Execute with GP
// messages, and prints the messages (an exception from Execute among them, as an error).
// Usage: GeoprocessingHost <tool> [name=value ...]
using System;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.GpMetadataFunctions;
using Microsoft.Win32;

static class Program
{
	static int Main(string[] args)
	{
		IGPFunctionFactory factory = new MetadataToolsFactory();
		IGPFunction tool = args.Length == 0 ? null : factory.GetFunction(args[0]);
		if (tool == null)
		{
			Console.WriteLine("Usage: GeoprocessingHost <tool> [name=value ...]; tools:");
			IEnumGPName names = factory.GetFunctionNames();
			for (IGPName name = names.Next(); name != null; name = names.Next())
				Console.WriteLine("  " + name.Name + ": " + name.DisplayName);
			return 2;
		}

		// The host is the installation: its folder is the install folder that the tools read.
		string installation = Environment.GetEnvironmentVariable("ESRIActiveInstallation");
		if (string.IsNullOrEmpty(installation))
			Environment.SetEnvironmentVariable("ESRIActiveInstallation", installation = "Desktop");
		Registry.SetValue(@"HKEY_CURRENT_USER\SOFTWARE\ESRI\" + installation, "InstallDir", AppDomain.CurrentDomain.BaseDirectory);

		IArray parameters = tool.ParameterInfo;
		for (int a = 1; a < args.Length; a++)
		{
			int eq = args[a].IndexOf('=');
			string name = args[a].Substring(0, Math.Max(eq, 0)), text = args[a].Substring(eq + 1);
			IGPParameter param = Find(parameters, name);
			if (param == null)
			{
				Console.WriteLine("Unknown parameter: " + args[a]);
				return 2;
			}
			// A coded value is typed by the name that users see.
			IGPCodedValueDomain domain = param.Domain as IGPCodedValueDomain;
			for (int i = 0; domain != null && i < domain.CodeCount; i++)
				if (domain.get_Name(i).Equals(text, StringComparison.OrdinalIgnoreCase))
					text = domain.get_Value(i).GetAsText();
			((IGPParameterEdit)param).Value = param.DataType.CreateValue(text);
		}

		IGPMessages messages = tool.Validate(parameters, true, null);
		Print(messages);
		if (((IGPMessage)messages).IsError())
			return 1;
		messages = new GPMessagesClass();
		try
		{
			tool.Execute(parameters, null, null, messages);
		}
		catch (Exception e)
		{
			// The host reports a tool's exception as an error message of the run.
			messages.AddError(0, e.Message);
		}
		Print(messages);
		return ((IGPMessage)messages).IsError() ? 1 : 0;
	}

	static IGPParameter Find(IArray parameters, string name)
	{
		for (int i = 0; i < parameters.Count; i++)
			if (((IGPParameter)parameters.get_Element(i)).Name == name)
				return (IGPParameter)parameters.get_Element(i);
		return null;
	}

	static void Print(IGPMessages messages)
	{
		for (int i = 0; i < messages.Count; i++)
		{
			IGPMessage m = messages.GetMessage(i);
			if (!string.IsNullOrEmpty(m.Description))
				Console.WriteLine((m.Type == esriGPMessageType.esriGPMessageTypeInformative ? "" : m.Type == esriGPMessageType.esriGPMessageTypeWarning ? "WARNING " : "ERROR ") + m.Description);
		}
	}
}
