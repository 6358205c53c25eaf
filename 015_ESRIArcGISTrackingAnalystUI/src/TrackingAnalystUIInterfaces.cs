/*
 * Declares Tracking Analyst UI coclass interfaces and default interfaces. It also declares two
 * imported outgoing interfaces with _Event counterparts and delegates, plus a third _Event
 * interface over the plugin events of the TrackingAnalyst namespace. _IAnimationToolEvents is
 * dispatch-based and IPropertyNotifySink is IUnknown-based. Each delegate copies its method's
 * parameters, and ComEventInterface names the provider through which handlers reach the source.
 * TxGPSConnector and AnimationTool join their default interfaces to an _Event interface, so their
 * events can be subscribed to from the coclass interface.
 */
using System;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.TrackingAnalystUI
{
	// Coclass interfaces: each names its class and extends the class's default interface, and the
	// _Event interfaces that the class lists.
	[CoClass(typeof(HighlightSuppressionActionClass))]
	public interface HighlightSuppressionAction : ESRI.ArcGIS.TrackingAnalyst.IAction
	{
	}

	/// <summary>
	/// Plugin events come from _IPlugInEvents_Event, so both OnDisconnect and OnMessage handlers
	/// attach here; the message handler takes no arguments.
	/// </summary>
	[CoClass(typeof(TxGPSConnectorClass))]
	public interface TxGPSConnector : ESRI.ArcGIS.TrackingAnalyst.ITxConnectorEvents, _IPlugInEvents_Event
	{
	}

	[CoClass(typeof(TrackingFilterLayerExtensionClass))]
	public interface TrackingFilterLayerExtension : ITrackingFilterLayerExtension
	{
	}

	[CoClass(typeof(VisualBasicActionClass))]
	public interface VisualBasicAction : ESRI.ArcGIS.TrackingAnalyst.IVisualBasicAction
	{
	}

	[CoClass(typeof(AVIAnimationEngineClass))]
	public interface AVIAnimationEngine : IAnimationEngine
	{
	}

	[CoClass(typeof(AnimationToolClass))]
	public interface AnimationTool : IAnimationTool, _IAnimationToolEvents_Event
	{
	}

	[CoClass(typeof(TAExtensionClass))]
	public interface TAExtension : ESRI.ArcGIS.esriSystem.IPersistStream
	{
	}

	[CoClass(typeof(TemporalLayerFactoryClass))]
	public interface TemporalLayerFactory : ESRI.ArcGIS.Carto.ILayerFactory
	{
	}

	public interface IAnimationTool
	{
	}

	public interface IAnimationToolEvents
	{
	}

	public interface IAnimationFrameProcessor
	{
		/// <summary>
		/// The frame number arrives as an int and the current time as an object, unlike the event's
		/// ProcessFrame, which passes a string and an int.
		/// </summary>
		void ProcessFrame(int lFrame, object varCurrentTime);
	}

	public interface ITrackingFilterLayerExtension
	{
	}

	public interface IAnimationEngine
	{
		void DisplayConfigurationDlg();
		/// <summary>
		/// The frame goes as a bare object, while ProcessFrameByFile takes a file path string and
		/// SetFrameSize takes width and height as ints.
		/// </summary>
		void ProcessFrame(object varFrame);
		void SetFrameSize(int nWidth, int nHeight);
		void ProcessFrameByFile(string bstrFileName);
		void StartProcessing();
		void StopProcessing();
	}

	public interface IAnimationTool2
	{
		/// <summary>
		/// StartDate, EndDate and StepInterval are set-only objects, marshalled as VARIANTs by
		/// default, so their values cannot be read back through this interface.
		/// </summary>
		object StartDate { set; }
		object EndDate { set; }
		object StepInterval { set; }
		object ListAllEngines();
		void SetFrameSize(int nWidth, int nHeight);
		string OutputFileName { set; }
		string FileExtension { get; }
		void DisplayConfigurationDlg();
		int FrameCount { get; }
		void Generate();
		void CancelGeneration();
		/// <summary>
		/// The map document is passed through a put_ method rather than a property setter, and no
		/// getter reads it back.
		/// </summary>
		void put_MxDocument(ESRI.ArcGIS.ArcMapUI.IMxDocument piMxDoc);
		void Stop();
		bool IsConfigurable { get; }
		int ParentWindow { get; set; }
		string ErrorMessage { get; }
		string CurrentPhase { get; }
	}

	/// <summary>
	/// Outgoing interface of the animation tool: one call per frame written.
	/// </summary>
	[Guid("88B71198-A1EF-4E36-B690-60EB04BCEC98")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[ComImport]
	public interface _IAnimationToolEvents
	{
		void ProcessFrame(string A_1, int A_2);
	}

	/// <summary>
	/// OLE property change notifications: a property changed, or is about to be edited.
	/// </summary>
	[Guid("9BFBBC02-EFF1-101A-84ED-00AA00341D07")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComImport]
	public interface IPropertyNotifySink
	{
		/// <summary>
		/// In the OLE contract, the int is the DISPID of the property concerned.
		/// </summary>
		void OnChanged(int A_1);
		/// <summary>
		/// Declared void, so the S_OK or S_FALSE answer that the OLE contract uses to allow or
		/// refuse an edit is not a managed return value.
		/// </summary>
		void OnRequestEdit(int A_1);
	}

	[ComEventInterface(typeof(_IAnimationToolEvents), typeof(_IAnimationToolEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface _IAnimationToolEvents_Event
	{
		event _IAnimationToolEvents_ProcessFrameEventHandler ProcessFrame;
	}

	[ComEventInterface(typeof(IPropertyNotifySink), typeof(IPropertyNotifySink_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface IPropertyNotifySink_Event
	{
		event IPropertyNotifySink_OnChangedEventHandler OnChanged;
		event IPropertyNotifySink_OnRequestEditEventHandler OnRequestEdit;
	}

	[ComEventInterface(typeof(ESRI.ArcGIS.TrackingAnalyst._IPlugInEvents), typeof(_IPlugInEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface _IPlugInEvents_Event
	{
		event _IPlugInEvents_OnDisconnectEventHandler OnDisconnect;
		event _IPlugInEvents_OnMessageEventHandler OnMessage;
	}

	[ComVisible(false)]
	public delegate void _IAnimationToolEvents_ProcessFrameEventHandler(string A_1, int A_2);

	[ComVisible(false)]
	public delegate void IPropertyNotifySink_OnChangedEventHandler(int A_1);

	[ComVisible(false)]
	public delegate void IPropertyNotifySink_OnRequestEditEventHandler(int A_1);

	[ComVisible(false)]
	public delegate void _IPlugInEvents_OnDisconnectEventHandler();

	[ComVisible(false)]
	public delegate void _IPlugInEvents_OnMessageEventHandler();
}
