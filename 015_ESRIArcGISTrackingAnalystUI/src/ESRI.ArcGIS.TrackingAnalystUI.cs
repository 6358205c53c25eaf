/*
 * Exposes COM objects of a tracking-animation component to .NET. Two imported coclass wrappers
 * have only extern members, and the runtime routes every call to the underlying COM object. Three
 * sink-helper classes receive COM callbacks and pass each one on to a delegate field. The
 * animation tool class declares _IAnimationToolEvents as its outgoing interface, and the matching
 * sink helper's ProcessFrame has the same (string, int) shape as the ProcessFrame event delegate.
 * The classes share no state, and arguments crossing the COM boundary are converted by their
 * MarshalAs attributes: object parameters travel as VARIANTs and strings as BSTRs.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.TrackingAnalyst;
namespace ESRI.ArcGIS.TrackingAnalystUI
{
	/// <summary>
	/// FHidden hides the class from type browsers, and ClassInterfaceType.None stops a class
	/// interface from being generated, so COM callers reach it only through _IAnimationToolEvents.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
	public sealed class _IAnimationToolEvents_SinkHelper : _IAnimationToolEvents
	{
		/// <summary>
		/// Target for incoming ProcessFrame callbacks; while it is null, callbacks are received and
		/// dropped.
		/// </summary>
		public _IAnimationToolEvents_ProcessFrameEventHandler m_ProcessFrameDelegate;
		/// <summary>
		/// Integer cookie that is zero from construction; nothing in this class reads or changes it
		/// after that.
		/// </summary>
		public int m_dwCookie;
		public void ProcessFrame(string A_1, int A_2)
		{
			// Copying the field into a local before the null check means a concurrent write of
			// null between the check and the call cannot cause a NullReferenceException; the call
			// uses the delegate seen at the check.
			_IAnimationToolEvents_ProcessFrameEventHandler processFrameDelegate = this.m_ProcessFrameDelegate;
            if (processFrameDelegate != null)
			{
				// Both arguments are passed on unchanged, and any exception the delegate throws
				// propagates out of this callback.
				processFrameDelegate(A_1, A_2);
				return;
			}
		}

		/// <summary>
		/// The internal constructor means only code in this assembly can create a sink, and each
		/// sink starts with no delegate and a zero cookie.
		/// </summary>
		internal _IAnimationToolEvents_SinkHelper()
		{
			this.m_dwCookie = 0;
			this.m_ProcessFrameDelegate = null;
		}
	}

	/// <summary>
	/// Same hidden, interface-only shape as the animation sink, here implementing
	/// IPropertyNotifySink with two independent callbacks.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
	public sealed class IPropertyNotifySink_SinkHelper : IPropertyNotifySink
	{
		/// <summary>
		/// Each callback has its own delegate field, so OnChanged and OnRequestEdit can be handled,
		/// or left unhandled, separately.
		/// </summary>
		public IPropertyNotifySink_OnChangedEventHandler m_OnChangedDelegate;
		public IPropertyNotifySink_OnRequestEditEventHandler m_OnRequestEditDelegate;
		public int m_dwCookie;
		/// <summary>
		/// Passes the int argument on unchanged; when no delegate is set the call does nothing.
		/// </summary>
		public void OnChanged(int A_1)
		{
			IPropertyNotifySink_OnChangedEventHandler onChangedDelegate = this.m_OnChangedDelegate;
            if (onChangedDelegate != null)
			{
				onChangedDelegate(A_1);
				return;
			}
		}

		/// <summary>
		/// Uses the same local-copy guard as OnChanged and returns nothing, so the handler cannot
		/// send a result back through this method.
		/// </summary>
		public void OnRequestEdit(int A_1)
		{
			IPropertyNotifySink_OnRequestEditEventHandler onRequestEditDelegate = this.m_OnRequestEditDelegate;
            if (onRequestEditDelegate != null)
			{
				onRequestEditDelegate(A_1);
				return;
			}
		}

		internal IPropertyNotifySink_SinkHelper()
		{
			this.m_dwCookie = 0;
			this.m_OnChangedDelegate = null;
			this.m_OnRequestEditDelegate = null;
		}
	}

	/// <summary>
	/// The base interface is written with its full namespace, tying this sink to the
	/// TrackingAnalyst event interface of that name.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
	public sealed class _IPlugInEvents_SinkHelper : ESRI.ArcGIS.TrackingAnalyst._IPlugInEvents
	{
		public _IPlugInEvents_OnDisconnectEventHandler m_OnDisconnectDelegate;
		public _IPlugInEvents_OnMessageEventHandler m_OnMessageDelegate;
		public int m_dwCookie;
		/// <summary>
		/// Neither plug-in callback carries arguments, so the delegates receive only the
		/// notification itself.
		/// </summary>
		public void OnDisconnect()
		{
			_IPlugInEvents_OnDisconnectEventHandler onDisconnectDelegate = this.m_OnDisconnectDelegate;
            if (onDisconnectDelegate != null)
			{
				onDisconnectDelegate();
				return;
			}
		}

		public void OnMessage()
		{
			_IPlugInEvents_OnMessageEventHandler onMessageDelegate = this.m_OnMessageDelegate;
            if (onMessageDelegate != null)
			{
				onMessageDelegate();
				return;
			}
		}

		internal _IPlugInEvents_SinkHelper()
		{
			this.m_dwCookie = 0;
			this.m_OnDisconnectDelegate = null;
			this.m_OnMessageDelegate = null;
		}
	}

	/// <summary>
	/// ComImport with a Guid makes new AVIAnimationEngineClass() create the COM object registered
	/// under that CLSID rather than a managed instance, and FCanCreate marks it creatable.
	/// </summary>
	[ComImport, ClassInterface(ClassInterfaceType.None), Guid("D53BF1F5-24FB-11D4-B34C-00104BA2ABCC"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class AVIAnimationEngineClass : AVIAnimationEngine, IAnimationEngine
	{
		/// <summary>
		/// InternalCall with MethodCodeType.Runtime means there is no managed body, and the runtime
		/// routes each call to the COM object's implementation.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void DisplayConfigurationDlg();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void ProcessFrame([In, MarshalAs(UnmanagedType.Struct)] object varFrame);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void SetFrameSize([In] int nWidth, [In] int nHeight);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void ProcessFrameByFile([In, MarshalAs(UnmanagedType.BStr)] string bstrFileName);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void StartProcessing();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void StopProcessing();
	}

	/// <summary>
	/// The ComSourceInterfaces string is a null-separated list ending in a double null. It names
	/// _IAnimationToolEvents as the outgoing interface, the same one
	/// _IAnimationToolEvents_SinkHelper implements.
	/// </summary>
	[ComImport, ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("D53BF1F4-24FB-11D4-B34C-00104BA2ABCC"), ComSourceInterfaces("ESRI.ArcGIS.TrackingAnalystUI._IAnimationToolEvents\0\0")]
	public class AnimationToolClass : AnimationTool, IAnimationTool, _IAnimationToolEvents_Event, IAnimationTool2, IAnimationToolEvents, IProvideClassInfo, IProvideClassInfo2, ESRI.ArcGIS.Display.IConnectionPointContainer, IAnimationFrameProcessor
	{
		/// <summary>
		/// Although marked SpecialName like an accessor, this is declared as a plain method taking
		/// the engine as a string, while get_ActiveEngine returns an IAnimationEngine object.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
		public virtual extern void set_ActiveEngine([In, MarshalAs(UnmanagedType.BStr)] string ppiActiveEngine);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Struct)]
		public virtual extern object ListAllEngines();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void SetFrameSize([In] int nWidth, [In] int nHeight);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void DisplayConfigurationDlg();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void Generate();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void CancelGeneration();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void put_MxDocument([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.ArcMapUI.IMxDocument piMxDoc);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName][return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ESRI.ArcGIS.TrackingAnalyst.ITimeControl get_Playback();
		/// <summary>
		/// The setter accepts any object marshaled as IUnknown, while get_Playback hands back a
		/// typed ITimeControl.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
		public virtual extern void set_Playback([In, MarshalAs(UnmanagedType.IUnknown)] object ppiTimeControl);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void Stop();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName][return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern IAnimationEngine get_ActiveEngine();
		/// <summary>
		/// IAnimationTool2 members are implemented explicitly, so they can be reached only through
		/// an IAnimationTool2 reference; the date and interval properties are write-only VARIANTs.
		/// </summary>
		extern object IAnimationTool2.StartDate
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In, MarshalAs(UnmanagedType.Struct)]
			set;
		}
		extern object IAnimationTool2.EndDate
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In, MarshalAs(UnmanagedType.Struct)]
			set;
		}
		extern object IAnimationTool2.StepInterval
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In, MarshalAs(UnmanagedType.Struct)]
			set;
		}
		/// <summary>
		/// These repeat public methods above, declared again for IAnimationTool2; both versions are
		/// extern and routed to the COM object.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Struct)]
		extern object IAnimationTool2.ListAllEngines();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		extern void IAnimationTool2.SetFrameSize([In] int nWidth, [In] int nHeight);
		extern string IAnimationTool2.OutputFileName
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In, MarshalAs(UnmanagedType.BStr)]
			set;
		}
		extern string IAnimationTool2.FileExtension
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.BStr)]
			get;
		}
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		extern void IAnimationTool2.DisplayConfigurationDlg();
		extern int IAnimationTool2.FrameCount
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		extern void IAnimationTool2.Generate();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		extern void IAnimationTool2.CancelGeneration();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		extern void IAnimationTool2.put_MxDocument([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.ArcMapUI.IMxDocument piMxDoc);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		extern void IAnimationTool2.Stop();
		extern bool IAnimationTool2.IsConfigurable
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		/// <summary>
		/// ParentWindow is the only IAnimationTool2 property here with both a getter and a setter.
		/// </summary>
		extern int IAnimationTool2.ParentWindow
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In]
			set;
		}
		extern string IAnimationTool2.ErrorMessage
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.BStr)]
			get;
		}
		extern string IAnimationTool2.CurrentPhase
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.BStr)]
			get;
		}
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void ReadyToSnap([MarshalAs(UnmanagedType.Struct)] object vTimeStamp, int nFrameNum);
		/// <summary>
		/// TypeToTypeInfoMarshaler converts the ITypeInfo the COM object returns into a
		/// System.Type.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void GetClassInfo([MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.TypeToTypeInfoMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")] out Type ppTI);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		extern void IProvideClassInfo2.GetClassInfo([MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.TypeToTypeInfoMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")] out Type ppTI);
		/// <summary>
		/// Under IProvideClassInfo2, dwGuidKind selects which GUID the object reports, such as the
		/// IID of its default source interface.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void GetGUID([In] uint dwGuidKind, out Guid pGUID);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void EnumConnectionPoints([MarshalAs(UnmanagedType.Interface)] out ESRI.ArcGIS.Display.IEnumConnectionPoints ppEnum);
		/// <summary>
		/// riid is passed by reference as the interface ID whose connection point is wanted, and
		/// ppCP receives that connection point.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void FindConnectionPoint([In] ref Guid riid, [MarshalAs(UnmanagedType.Interface)] out ESRI.ArcGIS.Display.IConnectionPoint ppCP);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Struct)]
		public virtual extern object Start();
		/// <summary>
		/// UnmanagedType.Error passes nSuccessCode across as an HRESULT.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void Finish([In, MarshalAs(UnmanagedType.Error)] int nSuccessCode);
		/// <summary>
		/// This explicit IAnimationFrameProcessor member is separate from the ProcessFrame event
		/// below and takes a frame number plus the current time as a VARIANT.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		extern void IAnimationFrameProcessor.ProcessFrame([In] int lFrame, [In, MarshalAs(UnmanagedType.Struct)] object varCurrentTime);
		/// <summary>
		/// Event declared through _IAnimationToolEvents_Event; its handler type is the same one the
		/// sink helper's m_ProcessFrameDelegate field holds.
		/// </summary>
		public virtual extern event _IAnimationToolEvents_ProcessFrameEventHandler ProcessFrame;
	}
}
