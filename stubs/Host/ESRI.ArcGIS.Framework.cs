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
		IDocument Document { get; }
		int hWnd { get; }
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
namespace ESRI.ArcGIS.Framework
{
	/// <summary>The host application that an example host hands to add-ins as their hook.</summary>
	public class HostApplication : IApplication
	{
		public IDocument Document { get; set; }
		public int hWnd { get; set; }
	}
}
namespace ESRI.ArcGIS.Framework
{
	public interface IColorSelector
	{
		ESRI.ArcGIS.Display.IColor Color { get; set; }
		bool DoModal(int hWnd);
	}
	public interface IColorBrowser
	{
		ESRI.ArcGIS.Display.IColor Color { get; set; }
		bool DoModal(int hWnd);
	}
	/// <summary>A colour dialog: the colour is typed as "red green blue" (0-255 each) or picked
	/// with the system colour dialog. OK hands it back in Color.</summary>
	public class ColorSelector : IColorSelector
	{
		public ESRI.ArcGIS.Display.IColor Color { get; set; }
		/// <summary>
		/// The hWnd argument is ignored in this stub and the form opens with no owner window,
		/// unlike ArcObjects, where the colour dialog is shown over the window that hWnd names.
		/// </summary>
		public bool DoModal(int hWnd)
		{
			var c = System.Drawing.ColorTranslator.FromOle(Color?.RGB ?? 0);
			using (var form = new System.Windows.Forms.Form { Text = "Color", FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog, ClientSize = new System.Drawing.Size(260, 80), MinimizeBox = false, MaximizeBox = false, StartPosition = System.Windows.Forms.FormStartPosition.CenterParent })
			{
				var text = new System.Windows.Forms.TextBox { Name = "txtRGB", Text = c.R + " " + c.G + " " + c.B, Bounds = new System.Drawing.Rectangle(10, 12, 160, 22) };
				var pick = new System.Windows.Forms.Button { Text = "...", Bounds = new System.Drawing.Rectangle(180, 10, 70, 26) };
				var ok = new System.Windows.Forms.Button { Text = "OK", DialogResult = System.Windows.Forms.DialogResult.OK, Bounds = new System.Drawing.Rectangle(100, 46, 70, 26) };
				var cancel = new System.Windows.Forms.Button { Text = "Cancel", DialogResult = System.Windows.Forms.DialogResult.Cancel, Bounds = new System.Drawing.Rectangle(180, 46, 70, 26) };
				pick.Click += (s, e) =>
				{
					using (var dlg = new System.Windows.Forms.ColorDialog { Color = c })
						if (dlg.ShowDialog(form) == System.Windows.Forms.DialogResult.OK) text.Text = dlg.Color.R + " " + dlg.Color.G + " " + dlg.Color.B;
				};
				form.Controls.AddRange(new System.Windows.Forms.Control[] { text, pick, ok, cancel });
				form.AcceptButton = ok;
				form.CancelButton = cancel;
				while (form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
				{
					var part = text.Text.Split(new[] { ' ', ',' }, System.StringSplitOptions.RemoveEmptyEntries);
					if (part.Length == 3 && byte.TryParse(part[0], out var r) && byte.TryParse(part[1], out var g) && byte.TryParse(part[2], out var b))
					{
						Color = new ESRI.ArcGIS.Display.RgbColor { RGB = r | g << 8 | b << 16 };
						return true;
					}
				}
				return false;
			}
		}
	}
	public class ColorBrowser : ColorSelector, IColorBrowser
	{
	}
	/// <summary>A style gallery over style-data files: each line of a file is "class|category|name",
	/// and a file named without a folder is read from this assembly's folder.</summary>
	public class StyleGalleryClass : ESRI.ArcGIS.Display.IStyleGallery
	{
		public ESRI.ArcGIS.Display.IEnumStyleGalleryItem Items(string ClassName, string styleSet, string Category)
		{
			var path = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(typeof(StyleGalleryClass).Assembly.Location), styleSet);
			var items = new System.Collections.Generic.List<ESRI.ArcGIS.Display.IStyleGalleryItem>();
			foreach (var line in System.IO.File.ReadAllLines(path))
			{
				var f = line.Split('|');
				if (f.Length == 3 && f[0] == ClassName && (string.IsNullOrEmpty(Category) || f[1] == Category))
					items.Add(new StyleGalleryItem { Name = f[2], Category = f[1] });
			}
			return new EnumStyleGalleryItem { items = items };
		}
		class StyleGalleryItem : ESRI.ArcGIS.Display.IStyleGalleryItem
		{
			public string Name { get; set; }
			public string Category { get; set; }
		}
		class EnumStyleGalleryItem : ESRI.ArcGIS.Display.IEnumStyleGalleryItem
		{
			public System.Collections.Generic.List<ESRI.ArcGIS.Display.IStyleGalleryItem> items;
			int next;
			public void Reset() => next = 0;
			public ESRI.ArcGIS.Display.IStyleGalleryItem Next() => next < items.Count ? items[next++] : null;
		}
	}
}
