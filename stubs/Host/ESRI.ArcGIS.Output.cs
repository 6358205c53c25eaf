// Stand-in for the host's ESRI.ArcGIS.Output namespace.
namespace ESRI.ArcGIS.Output
{
	public interface IPaper
	{
	}
	public interface IPrinter
	{
	}
}
namespace ESRI.ArcGIS.Output
{
	using System;
	using System.Drawing;
	using System.Drawing.Imaging;
	using ESRI.ArcGIS.Geometry;

	public interface IExport
	{
		string ExportFileName { get; set; }
		IEnvelope PixelBounds { get; set; }
		int StartExporting();
		void FinishExporting();
	}
	/// <summary>
	/// Exports what is drawn on the device context that StartExporting returns to a JPEG file.
	/// </summary>
	public class ExportJPEGClass : IExport
	{
		private Bitmap bitmap;
		private Graphics graphics;
		private IntPtr hdc;

		public string ExportFileName { get; set; }
		public IEnvelope PixelBounds { get; set; }
		public int StartExporting()
		{
			bitmap = new Bitmap((int)(PixelBounds.XMax - PixelBounds.XMin), (int)(PixelBounds.YMax - PixelBounds.YMin));
			graphics = Graphics.FromImage(bitmap);
			graphics.Clear(Color.White);
			hdc = graphics.GetHdc();
			return hdc.ToInt32();
		}
		public void FinishExporting()
		{
			graphics.ReleaseHdc(hdc);
			graphics.Dispose();
			bitmap.Save(ExportFileName, ImageFormat.Jpeg);
			bitmap.Dispose();
		}
	}
}
