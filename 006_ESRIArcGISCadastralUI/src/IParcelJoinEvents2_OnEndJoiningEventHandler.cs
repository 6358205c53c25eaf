/*
 * Delegate matching IParcelJoinEvents2.OnEndJoining; its int marshals as an HRESULT.
 */
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComVisible(false)]
	public delegate void IParcelJoinEvents2_OnEndJoiningEventHandler([In] [MarshalAs(UnmanagedType.Error)] int hResStopJoin);
}
