/*
 * Wraps two COM classes so .NET code can create them and call their methods. None of the methods
 * has a managed body, and the runtime forwards each call to the COM object behind the wrapper.
 * Parcel and plan objects cross the boundary as COM interface pointers, and the join callbacks
 * receive status codes as HRESULT integers.
 */
namespace ESRI.ArcGIS.CadastralUI {

/// <summary>
/// ComImport with the Guid below means constructing this class activates the COM class registered
/// under that identifier. ClassInterfaceType.None means callers reach it only through the
/// interfaces it lists.
/// </summary>
[System.Runtime.InteropServices.ComImport]
[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
[System.Runtime.InteropServices.Guid("0A6A63AE-5751-4660-BF71-EA1C7CA6E906")]
public class ParcelExplorerClass : ParcelExplorer, IParcelExplorer {
  
  /// <summary>
  /// An extern InternalCall member has no managed code, so its behaviour comes entirely from the
  /// COM object.
  /// </summary>
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  public virtual extern void Refresh([System.Runtime.InteropServices.In]bool refreshMap);
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  public virtual extern void Redraw();
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  public virtual extern void Show([System.Runtime.InteropServices.In]bool Show);
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  public virtual extern void DeleteParcel([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSParcel pGSParcel);
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  public virtual extern void AddParcel([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSParcel pGSParcel);
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  public virtual extern void AddPlan([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSPlan pGSPlan);
}

/// <summary>
/// Construction activates the COM class registered under the Guid below, the same way as for
/// ParcelExplorerClass above.
/// </summary>
[System.Runtime.InteropServices.ComImport]
[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
[System.Runtime.InteropServices.Guid("B42C7551-C829-4DDA-BE52-0C4CF34593B9")]
public class ParcelJoinEvents2Class : ParcelJoinEvents2, IParcelJoinEvents2 {
  
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  public virtual extern void OnJoinLinkAdded();
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  public virtual extern void OnJoin();
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  public virtual extern void OnStartJoining([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Error)]int hResStartJoin);
  [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
  public virtual extern void OnEndJoining([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Error)]int hResStopJoin);
}
}
