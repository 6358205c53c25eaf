using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcScan
{
    /// <summary>
    /// Chooses whether lines follow the middle of raster strokes or trace their edges.
    /// </summary>
    [GuidAttribute("11DE65B8-C1D6-496D-BDF1-9E43DD61C931")] 
    public enum esriVectoizationType
    { 
        
        /// <summary>
        ///centerline vectorization.
        /// </summary>
        esriCenterlineVectorization = 0,
        /// <summary>
        ///outline vectorization.
        /// </summary>
        esriOutlineVectorization = 1
        };
}
