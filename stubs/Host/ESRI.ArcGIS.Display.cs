// Stand-in for the host's ESRI.ArcGIS.Display namespace.
namespace ESRI.ArcGIS.Display
{
	public interface IScreenDisplay
	{
	}
}
namespace ESRI.ArcGIS.Display
{
	public interface IColor
	{
	}
	public interface ISymbol
	{
	}
}
namespace ESRI.ArcGIS.Display
{
	public interface IConnectionPoint
	{
	}
	public interface IConnectionPointContainer
	{
	}
	public interface IDisplay
	{
	}
	public interface IEnumConnectionPoints
	{
	}
	public interface IMarkerSymbol
	{
	}
	public interface INewLineFeedback
	{
	}
	public enum esriDrawPhase
	{
	}
	public enum esriLineConstraints
	{
	}
}
namespace ESRI.ArcGIS.Display
{
	public interface IAppDisplay
	{
	}
	public interface IStyleGallery
	{
	}
}
namespace ESRI.ArcGIS.Display
{
	public interface IStyleGalleryClass
	{
	}
	public interface IStyleGalleryClass2
	{
		string Name { get; }
		string Description { get; }
		System.Guid ItemClass { get; }
		ESRI.ArcGIS.esriSystem.IEnumBSTR NewObjectTypes { get; }
		object get_NewObject(string newType);
		double PreviewRatio { get; }
		void Preview(object galleryItem, int hDC, ref ESRI.ArcGIS.esriSystem.tagRECT rectangle);
		void EditProperties(ref object galleryItem, ESRI.ArcGIS.SystemUI.IComPropertySheetEvents listener, int hWnd, out bool ok);
	}
}
