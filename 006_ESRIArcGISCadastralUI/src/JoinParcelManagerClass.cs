/*
 * Wraps a native COM class that drives joining for a GeoSurvey parcel. Joining begins with a
 * parcel, runs manually or automatically, and ends by stopping, cancelling or resetting. Along the
 * way, join links can be removed, flashed and updated, rotation and scale can be fed back, and the
 * start point can be read or set. Progress comes back through six events drawn from two source
 * interfaces, so subscribers see links added or removed and joins started, performed and ended.
 */
namespace ESRI.ArcGIS.CadastralUI;

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

/// <summary>
/// The source-interface list is one string with names separated by null characters and ending in
/// two nulls; the runtime uses it to hook the extern events below to the object's connection
/// points.
/// </summary>
[Guid("E996A88B-7691-498F-89DE-5C771982DB70")]
[ComSourceInterfaces("ESRI.ArcGIS.CadastralUI.IParcelJoinEvents\0ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2\0\0")]
[ClassInterface(ClassInterfaceType.None)]
[ComImport]
public class JoinParcelManagerClass : JoinParcelManager, IJoinParcelManager, IParcelJoinEvents_Event, IJoinParcelManager2, IParcelJoinEvents2_Event {
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void StartJoining([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSParcel pGSParcel);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void StopJoining();
    
    /// <summary>
    /// The flag is passed as a plain bool; what the native dialog does with it is decided on that
    /// side.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void UpdateJoinDialogButtons([In] bool vbCurrentTool);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void Refresh([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Display.IDisplay pDisplay);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void JoinParcel();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void AutoJoinParcel();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void UpdateJoinLinkInfo();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void SelectJoinParcelTool();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void UpdateRotationScaleInfo([In] double Rotation, [In] double Scale);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void RemoveJoinLink([In] bool isNetworkPt, [In] int ptID);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void FlashJoinLink([In] int Index);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void CancelJoining();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void ResetJoinParcel();
    
    /// <summary>
    /// Both coordinates are marshalled in and out, so the caller must initialise them and then
    /// reads the native values back after the call returns.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void GetStartPointCoords([In] [Out] ref double pX, [In] [Out] ref double pY);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void SetStartPointCoords([In] double X, [In] double Y);

    /// <summary>
    /// Adding or removing a handler goes through the runtime's connection-point plumbing, not
    /// through a delegate field held in this class.
    /// </summary>
    public virtual extern event IParcelJoinEvents_OnJoinLinkRemovedEventHandler OnJoinLinkRemoved;
    public virtual extern event IParcelJoinEvents_OnAutoJoinEventHandler OnAutoJoin;
    public virtual extern event IParcelJoinEvents2_OnJoinLinkAddedEventHandler OnJoinLinkAdded;
    public virtual extern event IParcelJoinEvents2_OnJoinEventHandler OnJoin;
    public virtual extern event IParcelJoinEvents2_OnStartJoiningEventHandler OnStartJoining;
    public virtual extern event IParcelJoinEvents2_OnEndJoiningEventHandler OnEndJoining;
}
