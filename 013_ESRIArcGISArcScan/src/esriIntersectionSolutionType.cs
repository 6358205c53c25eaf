using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcScan
{
    /// <summary>
    /// Numbering is fixed by the type library; stored styles keep these integers.
    /// </summary>
    [GuidAttribute("9B7FFAB8-DDD5-4E53-B1A1-4B360885AC65")] 
    public enum esriIntersectionSolutionType { 
        
        /// <summary>
        /// No intersection processing
        /// </summary>
        esriNoIntersectionSolution = 0,
        /// <summary>
        /// Geometrical solution for intersection processing
        /// </summary>
        esriGeometricalIntersectionSolution = 1, 
        /// <summary>
        /// Median solution for intersection processing
        /// </summary>
        esriMedianIntersectionSolution = 2
        };
}
