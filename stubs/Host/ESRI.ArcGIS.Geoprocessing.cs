// Stand-in for the host's ESRI.ArcGIS.Geoprocessing namespace: the tool contract, parameters,
// values and the utilities that validate and unpack them.
namespace ESRI.ArcGIS.Geoprocessing
{
	using System.Collections.Generic;
	using ESRI.ArcGIS.esriSystem;
	using ESRI.ArcGIS.Geodatabase;

	public enum esriGPParameterDirection
	{
		esriGPParameterDirectionInput,
		esriGPParameterDirectionOutput
	}
	public enum esriGPParameterType
	{
		esriGPParameterTypeRequired,
		esriGPParameterTypeOptional,
		esriGPParameterTypeDerived
	}
	public interface IGPFunction
	{
		string Name { get; }
		string DisplayName { get; }
		IName FullName { get; }
		IArray ParameterInfo { get; }
		IGPMessages Validate(IArray paramvalues, bool updateValues, IGPEnvironmentManager envMgr);
		void Execute(IArray paramvalues, ITrackCancel trackcancel, IGPEnvironmentManager envMgr, IGPMessages messages);
	}
	public interface IGPToolBackground
	{
	}
	public interface IGPEnvironmentManager
	{
	}
	public interface IEnumGPEnvironment
	{
	}
	public interface IGPFunctionFactory
	{
		string Name { get; }
		IGPFunction GetFunction(string Name);
		IEnumGPName GetFunctionNames();
		IGPName GetFunctionName(string Name);
	}
	public interface IGPFunctionName
	{
	}
	public interface IEnumGPName
	{
		void Reset();
		IGPName Next();
	}
	public interface IGPParameter
	{
		string Name { get; }
		string DisplayName { get; }
		IGPValue Value { get; }
		IGPDataType DataType { get; }
		IGPDomain Domain { get; }
		bool Enabled { get; }
		esriGPParameterDirection Direction { get; }
		esriGPParameterType ParameterType { get; }
	}
	public interface IGPParameter2 : IGPParameter
	{
	}
	public interface IGPParameterEdit
	{
		string Name { set; }
		string DisplayName { set; }
		IGPValue Value { get; set; }
		IGPDataType DataType { set; }
		IGPDomain Domain { set; }
		bool Enabled { set; }
		esriGPParameterDirection Direction { set; }
		esriGPParameterType ParameterType { set; }
		void AddDependency(string name);
	}
	public interface IGPParameterEdit3 : IGPParameterEdit
	{
	}
	/// <summary>
	/// A tool parameter: its definition and its current value.
	/// </summary>
	public class GPParameterClass : IGPParameter2, IGPParameterEdit3
	{
		public string Name { get; set; }
		public string DisplayName { get; set; }
		public IGPValue Value { get; set; }
		public IGPDataType DataType { get; set; }
		public IGPDomain Domain { get; set; }
		public bool Enabled { get; set; }
		public esriGPParameterDirection Direction { get; set; }
		public esriGPParameterType ParameterType { get; set; }
		public List<string> Dependencies { get; } = new List<string>();
		public void AddDependency(string name) { Dependencies.Add(name); }
	}
	public interface IGPUtilities
	{
		IGPMessages InternalValidate(IArray paramInfo, IArray paramvalues, bool updateValues, bool checkDomains, IGPEnvironmentManager envMgr);
		IGPValue UnpackGPValue(object param);
		void PackGPValue(IGPValue value, IGPParameter param);
		IName GetNameObjectFromLocation(string location);
	}
	public class GPUtilitiesClass : IGPUtilities
	{
		/// <summary>
		/// Gives one message per parameter: an error for an enabled required parameter without a
		/// value, and, when checkDomains is set, for a value that is not a code of the parameter's
		/// coded-value domain; otherwise an empty informative message.
		/// </summary>
		public IGPMessages InternalValidate(IArray paramInfo, IArray paramvalues, bool updateValues, bool checkDomains, IGPEnvironmentManager envMgr)
		{
			GPMessagesClass messages = new GPMessagesClass();
			for (int i = 0; i < paramInfo.Count; i++)
			{
				IGPParameter info = (IGPParameter)paramInfo.get_Element(i);
				IGPParameter param = i < paramvalues.Count ? paramvalues.get_Element(i) as IGPParameter : null;
				IGPValue value = param == null ? null : param.Value;
				string text = value == null ? null : value.GetAsText();
				GPMessageClass msg = new GPMessageClass { Description = "" };
				if (string.IsNullOrEmpty(text))
				{
					if (info.ParameterType == esriGPParameterType.esriGPParameterTypeRequired && (param == null || param.Enabled))
						msg = new GPMessageClass { Type = esriGPMessageType.esriGPMessageTypeError, Description = info.DisplayName + ": value is required" };
				}
				else if (checkDomains && info.Domain is GPCodedValueDomainClass domain && !domain.HasCode(text))
					msg = new GPMessageClass { Type = esriGPMessageType.esriGPMessageTypeError, Description = info.DisplayName + ": " + text + " is not a valid value" };
				messages.Add(msg);
			}
			return messages;
		}

		public IGPValue UnpackGPValue(object param)
		{
			IGPParameter p = param as IGPParameter;
			return p != null ? p.Value : param as IGPValue;
		}

		public void PackGPValue(IGPValue value, IGPParameter param)
		{
			((IGPParameterEdit)param).Value = value;
		}

		/// <summary>
		/// This stub always gives a FileName for any location, unlike ArcObjects, which returns the
		/// name object that fits the data found there, such as a dataset name.
		/// </summary>
		public IName GetNameObjectFromLocation(string location)
		{
			return new FileNameClass { Path = location };
		}
	}
	public interface IGPString
	{
		string Value { get; set; }
	}
	public class GPStringClass : IGPString, IGPValue, IClone
	{
		public string Value { get; set; }
		public string GetAsText() { return Value ?? ""; }
		public void SetAsText(string text) { Value = text; }
		public bool IsEmpty() { return string.IsNullOrEmpty(Value); }
		public IClone Clone() { return new GPStringClass { Value = Value }; }
	}
	public class GPStringTypeClass : IGPDataType
	{
		public string Name { get { return "GPString"; } }
		public IGPValue CreateValue(string text) { return new GPStringClass { Value = text }; }
	}
	public interface IGPCompositeDataType
	{
		void AddDataType(IGPDataType dataType);
	}
	/// <summary>
	/// A data type that accepts any of its member types; values are created by the first one.
	/// </summary>
	public class GPCompositeDataTypeClass : IGPCompositeDataType, IGPDataType
	{
		private readonly List<IGPDataType> types = new List<IGPDataType>();
		public void AddDataType(IGPDataType dataType) { types.Add(dataType); }
		public string Name { get { return "Composite"; } }
		public IGPValue CreateValue(string text) { return types[0].CreateValue(text); }
	}
	public interface IGPCodedValueDomain
	{
		int CodeCount { get; }
		void AddStringCode(string code, string name);
		string get_Name(int index);
		IGPValue get_Value(int index);
	}
	/// <summary>
	/// Codes with the names that users see and type.
	/// </summary>
	public class GPCodedValueDomainClass : IGPCodedValueDomain, IGPDomain
	{
		private readonly List<KeyValuePair<string, string>> codes = new List<KeyValuePair<string, string>>();
		public int CodeCount { get { return codes.Count; } }
		public void AddStringCode(string code, string name) { codes.Add(new KeyValuePair<string, string>(code, name)); }
		public string get_Name(int index) { return codes[index].Value; }
		public IGPValue get_Value(int index) { return new GPStringClass { Value = codes[index].Key }; }
		public bool HasCode(string code) { return codes.Exists(c => c.Key == code); }
	}
	/// <summary>
	/// The name of a tool: what a factory lists and what opens the tool.
	/// </summary>
	public class GPFunctionNameClass : IGPFunctionName, IGPName, IName
	{
		public string Category { get; set; }
		public string Description { get; set; }
		public string DisplayName { get; set; }
		public string Name { get; set; }
		public IGPFunctionFactory Factory { get; set; }
		public object Open() { return Factory.GetFunction(Name); }
	}
	public class EnumGPNameClass : ArrayClass, IEnumGPName
	{
		private int next;
		public void Reset() { next = 0; }
		public IGPName Next() { return next < Count ? (IGPName)get_Element(next++) : null; }
	}
}
