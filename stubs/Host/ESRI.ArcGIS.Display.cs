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
		/// <summary>
		/// Only RGB is declared here, while ArcObjects' IColor also has members such as CMYK and
		/// Transparency.
		/// </summary>
		int RGB { get; set; }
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
		IEnumStyleGalleryItem Items(string ClassName, string styleSet, string Category);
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
namespace ESRI.ArcGIS.Display
{
	public interface IRgbColor : IColor
	{
		/// <summary>
		/// Read-only in this stub, while in ArcObjects Red, Green and Blue can also be set.
		/// </summary>
		int Red { get; }
		int Green { get; }
		int Blue { get; }
	}
	/// <summary>A colour packed as red + green * 256 + blue * 65536.</summary>
	public class RgbColor : IRgbColor
	{
		public int RGB { get; set; }
		public int Red => RGB & 0xFF;
		public int Green => (RGB >> 8) & 0xFF;
		public int Blue => (RGB >> 16) & 0xFF;
	}
	public interface IStyleGalleryItem
	{
		string Name { get; }
		string Category { get; }
	}
	public interface IEnumStyleGalleryItem
	{
		void Reset();
		IStyleGalleryItem Next();
	}
}
namespace ESRI.ArcGIS.Display
{
	public interface IColorRamp
	{
	}
}
