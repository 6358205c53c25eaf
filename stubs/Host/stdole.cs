// Stand-in for the OLE automation type library (stdole).
namespace stdole
{
	public interface IFontDisp
	{
	}
}
