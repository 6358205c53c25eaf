// Stand-in for the host's ESRI.ArcGIS.Framework namespace.
namespace ESRI.ArcGIS.Framework
{
	public interface IPropertyPage
	{
	}
}
namespace ESRI.ArcGIS.Framework
{
	public interface IDocument
	{
	}
}
namespace ESRI.ArcGIS.Framework
{
	public interface AcceleratorTable
	{
	}
	public interface AppRef
	{
	}
	public interface IApplication
	{
	}
	public interface IApplicationStatus
	{
	}
	public interface IApplicationStatusEvents
	{
	}
	public interface ICommandBars
	{
	}
	public interface ICommandItem
	{
	}
	public interface ICustomizationFilter
	{
	}
	public interface IDockableWindow
	{
	}
	public interface IDockableWindowManager
	{
	}
	public interface IMultiThreadedApplication
	{
	}
	public interface IObjectFactory
	{
	}
	public interface IStatusBar
	{
	}
	public interface ITemplates
	{
	}
	public interface IVbaApplication
	{
	}
	public interface IWindowPosition
	{
	}
	public enum esriDocumentType
	{
	}
	public enum esriWindowState
	{
	}
}
namespace ESRI.ArcGIS.Framework
{
	public interface IStyleSelector
	{
	}
}
