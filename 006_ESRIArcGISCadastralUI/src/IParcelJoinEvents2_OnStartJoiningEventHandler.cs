/*
 * Delegate matching IParcelJoinEvents2.OnStartJoining; its int marshals as an HRESULT.
 */
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComVisible(false)]
	public delegate void IParcelJoinEvents2_OnStartJoiningEventHandler([In] [MarshalAs(UnmanagedType.Error)] int hResStartJoin);
}
