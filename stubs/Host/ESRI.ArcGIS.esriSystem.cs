// Stand-in for the host's ESRI.ArcGIS.esriSystem namespace.
namespace ESRI.ArcGIS.esriSystem
{
	public interface IArray
	{
	}
	public interface IPropertySet
	{
	}
	public interface IStringArray
	{
	}
	public interface ITrackCancel
	{
	}
	public interface UID
	{
	}
}
namespace ESRI.ArcGIS.esriSystem
{
	public interface IEnumBSTR
	{
	}
	public interface IExtension
	{
		string Name { get; }
	}
	public interface ILongArray
	{
	}
	public interface IPersistStream
	{
		void GetClassID(out System.Guid pClassID);
	}
	public interface IStream
	{
	}
	public struct _ULARGE_INTEGER
	{
	}
}
namespace ESRI.ArcGIS.esriSystem
{
	public interface IEnumName
	{
	}
	public interface IFileNames
	{
	}
	public interface IName
	{
	}
}
namespace ESRI.ArcGIS.esriSystem
{
	public interface IDllThreadManager
	{
	}
	public interface IDocumentVersion
	{
	}
	public interface IExtensionManager
	{
	}
	public enum esriArcGISVersion
	{
	}
}
namespace ESRI.ArcGIS.esriSystem
{
	public interface IClone
	{
	}
	public interface IPersist
	{
		void GetClassID(out System.Guid pClassID);
	}
	public struct tagRECT
	{
	}
}
namespace ESRI.ArcGIS.esriSystem
{
	public interface IDocumentVersionSupportGEN
	{
	}
	public interface ISet
	{
	}
	public interface ISupportErrorInfo
	{
	}
	public interface IExtensionConfig
	{
	}
	public enum esriExtensionState
	{
	}
}
