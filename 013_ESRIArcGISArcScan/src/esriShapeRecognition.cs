using System;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcScan
{
    /// <summary>
    /// Bit flags that can be ORed; AllShapes is 0x1F, the OR of 1, 2, 4, 8 and 0x10, so any new
    /// flag must also extend it.
    /// </summary>
    [GuidAttribute("A7F030F2-EDA2-462D-B3F7-4153AE6B59DD")] 
    public enum esriShapeRecognition { 
        
        /// <summary>
        /// Convert recognized closed lines to rectangles.
        /// </summary>
        esriShapeRecognitionRectangle = 1,
        ///<summary>
        /// Convert recognized closed lines to squares. 
        /// </summary>
        esriShapeRecognitionSquare = 2, 
        ///<summary>
        /// Convert recognized closed lines to ellipses.
        /// </summary>
        esriShapeRecognitionEllipse = 4, 
        ///<summary>
        /// Convert recognized closed lines to  circles. 
        /// </summary>
        esriShapeRecognitionCircle = 8, 
        ///<summary>
        /// Convert orthogonal lines. 
        /// </summary>
        esriShapeRecognitionOrthogonalShape = 0x10, 
        ///<summary>
        /// Convert lines to any possible shape. 
        /// </summary>
        esriShapeRecognitionAllShapes = 0x1F
        };
}
