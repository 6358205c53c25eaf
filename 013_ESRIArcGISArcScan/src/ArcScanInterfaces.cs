/*
 * Declares ArcScan's coclass interfaces and two outgoing event interfaces, each with an _Event
 * counterpart and one delegate per method. Every delegate copies its source method's parameter
 * list, so a handler for OnStopRasterCleanup receives the same bool and one for OnRasterChanged
 * the same IEnvelope. The vectorization delegates take nothing, so a handler learns only which
 * setting changed. ComEventInterface ties each _Event interface to its provider type, through
 * which subscribing reaches the source.
 */
using System.Runtime.InteropServices;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.Editor;
using ESRI.ArcGIS.Framework;
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.ArcScan
{
    // Coclass interfaces: each names its class and extends the class's default interface.
    [CoClass(typeof(CenterlinesSnapClass))]
    public interface CenterlinesSnap : ISnapAgent
    {
    }

    [CoClass(typeof(VectorizationStyleClass))]
    public interface VectorizationStyle : IVectorizationStyle
    {
    }

    /// <summary>
    /// The interface is VectorizationStyleGalleryClass and its class
    /// VectorizationStyleGalleryClassClass, following the same Class suffix every coclass here adds
    /// to its interface name.
    /// </summary>
    [CoClass(typeof(VectorizationStyleGalleryClassClass))]
    public interface VectorizationStyleGalleryClass : IStyleGalleryClass
    {
    }

    [CoClass(typeof(VectorizationStyleSelectorClass))]
    public interface VectorizationStyleSelector : IStyleSelector
    {
    }

    /// <summary>
    /// Empty, so VectorizationStyle adds nothing callable beyond the coclass link.
    /// </summary>
    public interface IVectorizationStyle
    {
    }

    /// <summary>
    /// Raised while a raster is being cleaned up. The GUID is the one the provider asks the source for.
    /// </summary>
    [Guid("212940F6-52F7-40B7-9E8D-E1B523789B19")]
    public interface IRasterCleanupEvents
    {
        void OnStartRasterCleanup();
        void OnStopRasterCleanup(bool A_1);
        /// <summary>
        /// Passes the changed area as an IEnvelope from the Geometry namespace imported above.
        /// </summary>
        void OnRasterChanged(IEnvelope A_1);
    }

    /// <summary>
    /// Three events, one for each IRasterCleanupEvents method and carrying the same names.
    /// </summary>
    [ComEventInterface(typeof(IRasterCleanupEvents), typeof(IRasterCleanupEvents_EventProvider))]
    public interface IRasterCleanupEvents_Event
    {
        event IRasterCleanupEvents_OnStartRasterCleanupEventHandler OnStartRasterCleanup;
        event IRasterCleanupEvents_OnStopRasterCleanupEventHandler OnStopRasterCleanup;
        event IRasterCleanupEvents_OnRasterChangedEventHandler OnRasterChanged;
    }

    /// <summary>
    /// ComVisible(false) keeps these delegates out of what COM sees; they serve only managed
    /// subscribers of the _Event interfaces.
    /// </summary>
    [ComVisible(false)]
    public delegate void IRasterCleanupEvents_OnStartRasterCleanupEventHandler();
    [ComVisible(false)]
    public delegate void IRasterCleanupEvents_OnStopRasterCleanupEventHandler(bool A_1);
    [ComVisible(false)]
    public delegate void IRasterCleanupEvents_OnRasterChangedEventHandler(IEnvelope A_1);

    /// <summary>
    /// Raised when a vectorization setting changes; handlers read the new value from the source.
    /// </summary>
    [Guid("84245105-8C94-4577-8854-BD25D4CA792F")]
    public interface IVectorizationEvents
    {
        void OnRasterTargetChanged();
        void OnVectorizationBatchPropertiesChanged();
        void OnForegroundClassIndexChanged();
        void OnBackgroundValueChanged();
        void OnForegroundValueChanged();
    }

    /// <summary>
    /// Five events map one-to-one onto the five methods of IVectorizationEvents, with matching
    /// names.
    /// </summary>
    [ComEventInterface(typeof(IVectorizationEvents), typeof(IVectorizationEvents_EventProvider))]
    public interface IVectorizationEvents_Event
    {
        event IVectorizationEvents_OnRasterTargetChangedEventHandler OnRasterTargetChanged;
        event IVectorizationEvents_OnVectorizationBatchPropertiesChangedEventHandler OnVectorizationBatchPropertiesChanged;
        event IVectorizationEvents_OnForegroundClassIndexChangedEventHandler OnForegroundClassIndexChanged;
        event IVectorizationEvents_OnBackgroundValueChangedEventHandler OnBackgroundValueChanged;
        event IVectorizationEvents_OnForegroundValueChangedEventHandler OnForegroundValueChanged;
    }

    [ComVisible(false)]
    public delegate void IVectorizationEvents_OnRasterTargetChangedEventHandler();
    [ComVisible(false)]
    public delegate void IVectorizationEvents_OnVectorizationBatchPropertiesChangedEventHandler();
    [ComVisible(false)]
    public delegate void IVectorizationEvents_OnForegroundClassIndexChangedEventHandler();
    [ComVisible(false)]
    public delegate void IVectorizationEvents_OnBackgroundValueChangedEventHandler();
    [ComVisible(false)]
    public delegate void IVectorizationEvents_OnForegroundValueChangedEventHandler();
}
