// Stand-in for the USGS metadata parser "mp": reads FGDC metadata in XML, reports what is missing
// to the -e file, and writes the forms asked for: -x XML, -h HTML, -t text, -f FAQ (HTML),
// -s SGML, -d DIF. -c names a configuration file, which is only checked to exist.
// Exit code 0 when the input was read, 1 otherwise.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Xml;

/// <summary>
/// Checks only that the root is &lt;metadata&gt; and that three fixed elements exist, unlike the
/// real parser, which checks every element the FGDC standard requires; errors go to the -e file, or
/// to standard error when -e is absent.
/// </summary>
static class MetadataParser
{
	static readonly string[] Required = { "idinfo/citation/citeinfo/title", "idinfo/descript/abstract", "metainfo/metc" };

	static int Main(string[] args)
	{
		Dictionary<string, string> options = new Dictionary<string, string>();
		string input = null;
		for (int i = 0; i < args.Length; i++)
		{
			if (args[i].StartsWith("-") && args[i].Length == 2 && i + 1 < args.Length)
				options[args[i]] = args[++i];
			else
				input = args[i];
		}
		StringBuilder errors = new StringBuilder();
		int code = Run(options, input, errors);
		string errorFile;
		if (options.TryGetValue("-e", out errorFile))
			File.WriteAllText(errorFile, errors.ToString());
		else
			Console.Error.Write(errors);
		return code;
	}

	static int Run(Dictionary<string, string> options, string input, StringBuilder errors)
	{
		string config;
		if (options.TryGetValue("-c", out config) && !File.Exists(config))
		{
			errors.AppendLine("Error: configuration file not found: " + config);
			return 1;
		}
		XmlDocument doc = new XmlDocument { XmlResolver = null };
		try
		{
			doc.Load(input);
		}
		catch (Exception e)
		{
			errors.AppendLine("Error: cannot read " + input + ": " + e.Message);
			return 1;
		}
		XmlElement root = doc.DocumentElement;
		if (root.Name != "metadata")
			errors.AppendLine("Error: the root element is <" + root.Name + ">, expected <metadata>");
		foreach (string path in Required)
			if (root.SelectSingleNode(path) == null)
				errors.AppendLine("Error: <metadata> is missing " + path);

		string title = Text(root, "idinfo/citation/citeinfo/title");
		string summary = Text(root, "idinfo/descript/abstract");
		foreach (KeyValuePair<string, string> option in options)
		{
			StringBuilder sb = new StringBuilder();
			switch (option.Key)
			{
				case "-x": sb.Append(doc.OuterXml); break;
				case "-s": sb.Append(root.OuterXml); break;
				case "-t": WriteText(root, 0, sb); break;
				case "-h":
					sb.Append("<html><head><title>").Append(Html(title)).Append("</title></head><body><dl>");
					WriteHtml(root, sb);
					sb.Append("</dl></body></html>");
					break;
				// This FAQ answers only the title and summary, while the real parser's FAQ also
				// covers the record's other sections, such as who produced the data and how to
				// obtain it.
				case "-f":
					sb.Append("<html><head><title>").Append(Html(title)).Append("</title></head><body>")
					  .Append("<h3>What does this data set describe?</h3><p>").Append(Html(title)).Append("</p>")
					  .Append("<h3>Summary</h3><p>").Append(Html(summary)).Append("</p></body></html>");
					break;
				case "-d":
					sb.Append("Entry_Title: ").AppendLine(title).Append("Summary: ").AppendLine(summary);
					break;
				default:
					continue;
			}
			File.WriteAllText(option.Value, sb.ToString());
		}
		return 0;
	}

	static string Text(XmlElement root, string path)
	{
		XmlNode node = root.SelectSingleNode(path);
		return node == null ? "" : node.InnerText.Trim();
	}

	static string Html(string s) { return WebUtility.HtmlEncode(s); }

	static void WriteText(XmlElement e, int depth, StringBuilder sb)
	{
		sb.Append(' ', depth * 2).Append(e.Name).Append(':');
		if (e.SelectSingleNode("*") == null)
		{
			sb.Append(' ').AppendLine(e.InnerText.Trim());
			return;
		}
		sb.AppendLine();
		foreach (XmlNode child in e.ChildNodes)
			if (child is XmlElement)
				WriteText((XmlElement)child, depth + 1, sb);
	}

	static void WriteHtml(XmlElement e, StringBuilder sb)
	{
		sb.Append("<dt>").Append(Html(e.Name)).Append("</dt><dd>");
		if (e.SelectSingleNode("*") == null)
			sb.Append(Html(e.InnerText.Trim()));
		else
		{
			sb.Append("<dl>");
			foreach (XmlNode child in e.ChildNodes)
				if (child is XmlElement)
					WriteHtml((XmlElement)child, sb);
			sb.Append("</dl>");
		}
		sb.Append("</dd>");
	}
}
