// Stand-in for the OLE automation type library (stdole).
namespace stdole
{
	public interface IFontDisp
	{
	}
}
namespace stdole
{
	public interface IPicture
	{
		int Width { get; }
		int Height { get; }
		void Render(int hdc, int x, int y, int cx, int cy, int xSrc, int ySrc, int cxSrc, int cySrc, System.IntPtr prcWBounds);
	}
}
