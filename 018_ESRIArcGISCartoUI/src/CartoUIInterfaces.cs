/*
 * Declares CartoUI's coclass interfaces, the interfaces they extend, and the managed event surface
 * for data graph events. IDataGraphTEvents_Event names the Carto source interface and
 * IDataGraphTEvents_EventProvider. The provider's release takes a lock on itself, unadvises each
 * held sink by its cookie, clears its fields, and then releases the connection point. The
 * provider's finalizer calls that same release.
 */
namespace ESRI.ArcGIS.CartoUI
{
    using ESRI.ArcGIS.Carto;
    using ESRI.ArcGIS.Display;
    using ESRI.ArcGIS.Geodatabase;
    using ESRI.ArcGIS.Geometry;
    using System;
    using System.Runtime.InteropServices;

    // Coclass interfaces: each names its class and extends the class's default interface.
    [CoClass(typeof(AVObjectClass))]
    public interface AVObject : IAVObject
    {
    }

    /// <summary>
    /// Binds AVObjectConverter to AVObjectConverterClass and adds nothing to IAVObjectConverter.
    /// </summary>
    [CoClass(typeof(AVObjectConverterClass))]
    public interface AVObjectConverter : IAVObjectConverter
    {
    }

    [CoClass(typeof(AdvancedDrawingDialogClass))]
    public interface AdvancedDrawingDialog : IAdvancedDrawingDialog
    {
    }

    /// <summary>
    /// Extends ILabelScaleRangeDialog2 rather than ILabelScaleRangeDialog, so it has the scale
    /// getters as well as DoModal.
    /// </summary>
    [CoClass(typeof(AnnoClassScaleRangeDialogClass))]
    public interface AnnoClassScaleRangeDialog : ILabelScaleRangeDialog2
    {
    }

    public interface IAVObject
    {
        void AddProperty(IProperty prop);
        void ClearProperties();
        /// <summary>
        /// Looks a value up by property name and returns it as a string.
        /// </summary>
        string QueryPropertyValue(string propertyName);
    }

    public interface IAVObjectConverter
    {
        void ReadObjects(string filePath);
        void Reset();
        IAVObject NextObject();
        IColor ConvertColor(IAVObject colorObject);
        /// <summary>
        /// ConvertElement, ConvertGeometry and ConvertBounds all take the same xOrigin and yOrigin
        /// pair with the object to convert. ConvertElement also takes a short pass and the graphics
        /// container.
        /// </summary>
        IElement ConvertElement(IAVObject graphicObject, double xOrigin, double yOrigin, short pass, IGraphicsContainer gContainer);
        IFeatureRenderer ConvertLegend(IAVObject legendObject);
        IGeometry ConvertGeometry(IAVObject shapeObject, double xOrigin, double yOrigin);
        IEnvelope ConvertBounds(IAVObject rectObject, double xOrigin, double yOrigin);
        /// <summary>
        /// Returns the COM font dispatch type from stdole, not a managed font.
        /// </summary>
        stdole.IFontDisp ConvertFont(IAVObject fontObject);
        ISymbol ConvertSymbol(IAVObject symbolObj);
        ISpatialReference ConvertProjection(IAVObject projectionObj);
        /// <summary>
        /// Finds an object by its int id, whereas QueryObjectProperty below finds one by property
        /// name on another object.
        /// </summary>
        IAVObject QueryObjectByID(int objID);
        IFeatureClass QueryFeatureClass(IAVObject fThemeObject);
        void SetFeatureSymbology(IAVObject themeObject, IFeatureLayer flayer);
        IMap ConnectToView(IAVObject viewObject);
        IAVObject QueryObjectProperty(IAVObject obj, string propertyName);
        void ImportLayout(string layoutName, IPageLayout pLayout);
        void ImportView(string viewName, IMap pMap);
    }

    public interface IAdvancedDrawingDialog
    {
        /// <summary>
        /// parentHWnd is a window handle passed as an int; the bool is the dialog's only result.
        /// </summary>
        bool DoModal(int parentHWnd);
    }

    public interface ILabelScaleRangeDialog
    {
        /// <summary>
        /// This form returns only a bool; it has no member that reports the chosen scales.
        /// </summary>
        bool DoModal(double initialMinimumScale, double initialMaximumScale, int hwnd);
    }

    /// <summary>
    /// Does not inherit ILabelScaleRangeDialog. It repeats DoModal with the same signature and adds
    /// read-only MinimumScale and MaximumScale.
    /// </summary>
    public interface ILabelScaleRangeDialog2
    {
        bool DoModal(double initialMinimumScale, double initialMaximumScale, int hwnd);
        double MaximumScale { get; }
        double MinimumScale { get; }
    }

    /// <summary>
    /// Managed face of the data graph events; the runtime creates the provider named here over the
    /// source object's connection points.
    /// </summary>
    [ComEventInterface(typeof(ESRI.ArcGIS.Carto.IDataGraphTEvents), typeof(IDataGraphTEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface IDataGraphTEvents_Event
    {
        /// <summary>
        /// Every delegate below takes an IDataGraphT as its first argument, A_1.
        /// </summary>
        event IDataGraphTEvents_DataGraphTChangedEventHandler DataGraphTChanged;
        event IDataGraphTEvents_DataGraphTDataSourceEventReceivedEventHandler DataGraphTDataSourceEventReceived;
        event IDataGraphTEvents_DataGraphTLoadingStatusEventHandler DataGraphTLoadingStatus;
    }

    [ComVisible(false)]
    public delegate void IDataGraphTEvents_DataGraphTChangedEventHandler(IDataGraphT A_1, string A_2);

    /// <summary>
    /// A_4 is by ref, so the handler's answer goes back to the raising object.
    /// </summary>
    [ComVisible(false)]
    public delegate void IDataGraphTEvents_DataGraphTDataSourceEventReceivedEventHandler(IDataGraphT A_1, int A_2, string A_3, ref bool A_4);

    /// <summary>
    /// Same shape as the DataSourceEventReceived delegate, with A_4 also passed by ref.
    /// </summary>
    [ComVisible(false)]
    public delegate void IDataGraphTEvents_DataGraphTLoadingStatusEventHandler(IDataGraphT A_1, int A_2, string A_3, ref bool A_4);

    internal sealed partial class IDataGraphTEvents_EventProvider
    {
        /// <summary>
        /// Runs on the finalizer thread if the provider is collected while sinks are still advised.
        /// After an earlier release this call finds no connection point and does nothing.
        /// </summary>
        ~IDataGraphTEvents_EventProvider()
        {
            this.ReleaseEventSinks();
        }

        /// <summary>
        /// Unadvises every sink still held and releases the connection point; what the host does
        /// not accept on the way is dropped, as disposal must not throw.
        /// </summary>
        private void ReleaseEventSinks()
        {
            // Monitor.Enter with ref lockTaken sets the flag only once the lock is held, so the
            // finally block never exits a lock it did not take.
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // The field is null once released or if it was never connected, and the whole body
                // is then skipped.
                if (this.m_ConnectionPoint != null)
                {
                    // Count is read once before the loop: with three sinks, the cookies at indexes
                    // 0, 1 and 2 are unadvised in that order.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        // The list is untyped, so each entry is cast to the sink helper to reach
                        // its cookie.
                        IDataGraphTEvents_SinkHelper helper = (IDataGraphTEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    // Cleared before the release, so a second call finds nothing left to unadvise.
                    object connectionPoint = this.m_ConnectionPoint;
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                    // Releases the runtime callable wrapper's reference to the connection point
                    // through the local, because the field has already been nulled.
                    Marshal.ReleaseComObject(connectionPoint);
                }
            }
            catch (Exception)
            {
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
    }
}
