using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcScan
{
    /// <summary>
    /// Values must match the COM type library, so do not renumber.
    /// </summary>
    [GuidAttribute("21EDE052-9C68-4128-A94C-588AA8161CC6")] 
    public enum esriRasterSnappedType { 
        
        /// <summary>
        /// No snap target found; no coordinate is added.
        /// </summary>
        esriRasterSnappedNone = 0,
        /// <summary>
        /// When it's snapped to a centerline, add new coordinate after ChoiceIndex point.
        /// </summary>
        esriRasterSnappedCenterline = 1, 
        /// <summary>
        /// When it's snapped to a corner, add new coordinate after ChoiceIndex point.
        /// </summary>
        esriRasterSnappedCorner = 2,
        /// <summary>
        /// When it's snapped to an intersection, add new coordinate after ChoiceIndex point.
        /// </summary>
        esriRasterSnappedIntersection = 3,
        /// <summary>
        /// When it's snapped to a solid, add new coordinate after ChoiceIndex point.
        /// </summary>
        esriRasterSnappedSolid = 4,
        /// <summary>
        /// When it's snapped to a line end, add new coordinate as end point.
        /// </summary>
        esriRasterSnappedEnds = 5 
        }; 
}
