/*
 * Declares the location UI's coclass interfaces and the locator catalog item interface.
 * CoClassAttribute ties each coclass interface to its implementing class, and each one inherits a
 * single host interface: a locator, a catalog object factory, a tool, a command, a toolbar
 * definition or a layer source page extension. IGxLocator exposes a locator with only a getter and
 * a locator name that can be both read and assigned.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.ArcMapUI;
using ESRI.ArcGIS.Catalog;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.SystemUI;

namespace ESRI.ArcGIS.LocationUI
{
    // Coclass interfaces: each names its class and extends the class's default interface.
    [CoClass(typeof(GxLocatorClass))]
    public interface GxLocator : IGxLocator
    {
    }

    /// <summary>
    /// The factory coclass extends the catalog object factory interface rather than IGxLocator, so
    /// callers reach the two locator entries through different members.
    /// </summary>
    [CoClass(typeof(GxLocatorFactoryClass))]
    public interface GxLocatorFactory : IGxObjectFactory
    {
    }

    [CoClass(typeof(MxAddressInspectorToolClass))]
    public interface MxAddressInspectorTool : ITool
    {
    }

    [CoClass(typeof(MxGeocodeUseExtentCommandClass))]
    public interface MxGeocodeUseExtentCommand : ICommand
    {
    }

    [CoClass(typeof(MxGeocodingToolbarClass))]
    public interface MxGeocodingToolbar : IToolBarDef
    {
    }

    /// <summary>
    /// This one is declared as a tool, as are the address inspector and the single-line search
    /// control, while the pick-address and new-locator items are commands.
    /// </summary>
    [CoClass(typeof(MxLocatorManager2ControlClass))]
    public interface MxLocatorManager2Control : ITool
    {
    }

    [CoClass(typeof(MxPickAddressCommandClass))]
    public interface MxPickAddressCommand : ICommand
    {
    }

    [CoClass(typeof(NewAddressLocatorMenuItemClass))]
    public interface NewAddressLocatorMenuItem : ICommand
    {
    }

    [CoClass(typeof(NewCompositeAddressLocatorMenuItemClass))]
    public interface NewCompositeAddressLocatorMenuItem : ICommand
    {
    }

    [CoClass(typeof(SingleLineSearchControlClass))]
    public interface SingleLineSearchControl : ITool
    {
    }

    /// <summary>
    /// The only coclass here that extends a layer source page extension rather than a command or
    /// tool interface.
    /// </summary>
    [CoClass(typeof(XYDataSourcePageExtensionClass))]
    public interface XYDataSourcePageExtension : IFeatureLayerSourcePageExtension
    {
    }

    /// <summary>
    /// The locator catalog item: the locator it opens, and the name that points at it.
    /// </summary>
    public interface IGxLocator
    {
        /// <summary>
        /// It has only a getter, so this interface gives callers no way to assign a locator; only
        /// LocatorName has a setter.
        /// </summary>
        ILocator Locator
        {
            // InternalCall marks the accessor as implemented by the runtime rather than by a
            // managed body. MarshalAs(Interface) passes the result across as a COM interface
            // pointer.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        ILocatorName LocatorName
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            // The setter takes the name in one direction only, as an interface pointer.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In, MarshalAs(UnmanagedType.Interface)]
            set;
        }
    }
}
