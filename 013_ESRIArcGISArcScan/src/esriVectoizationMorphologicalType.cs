using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcScan
{
    /// <summary>
    /// Values are persisted as integers; order matters since opening and closing combine erosion
    /// and dilation in opposite order.
    /// </summary>
    [GuidAttribute("1D3B81C6-AD30-4738-9A3D-3366A6C4B148")] 
    public enum esriVectoizationMorphologicalType
    { 
        
        /// <summary>
        ///erosion is defined as eroding image back into its background.
        /// </summary>
        esriMorphologicalOperationErosion = 0,
        /// <summary>
        ///dilation is defined as buffering foreground and growing image while eroding background.
        /// </summary>
        esriMorphologicalOperationDilation = 1, 
        /// <summary>
        ///opening is defined as erosion followed by dilation.
        /// </summary>
        esriMorphologicalOperationOpening = 2, 
        /// <summary>
        ///closing is defined as dilation followed by erosion.
        /// </summary>
        esriMorphologicalOperationClosing = 3
        };
}
