/*
 * Declares delegate types, kept hidden from COM, that give the handler signatures for document
 * events; most return nothing, while two return bool.
 */
namespace ESRI.ArcGIS.CadastralUI
{
	using System.Runtime.InteropServices;

	[ComVisible(false)]
	public delegate void IDocumentEvents_ActiveViewChangedEventHandler();

	[ComVisible(false)]
	public delegate bool IDocumentEvents_BeforeCloseDocumentEventHandler();

	[ComVisible(false)]
	public delegate void IDocumentEvents_CloseDocumentEventHandler();

	[ComVisible(false)]
	public delegate void IDocumentEvents_MapsChangedEventHandler();

	[ComVisible(false)]
	public delegate void IDocumentEvents_NewDocumentEventHandler();

	/// <summary>
	/// Along with its bool result, this handler receives the x and y positions as integers.
	/// </summary>
	[ComVisible(false)]
	public delegate bool IDocumentEvents_OnContextMenuEventHandler([In] int x, [In] int y);

	[ComVisible(false)]
	public delegate void IDocumentEvents_OpenDocumentEventHandler();
}
