namespace ESRI.ArcGIS.ArcScan
{
    /// <summary>
    /// Has no Guid attribute unlike the other enums here; the values still map to fixed integers,
    /// from pixel at 0 to inch at 4.
    /// </summary>
    public enum esriMeasuringUnits { 
        
        /// <summary>
        /// fit values are measured in pixels.
        /// </summary>
        esriMeasuringUnitsPixel = 0,
        /// <summary>
        /// fit values are measured in printer points.
        /// </summary>
        esriMeasuringUnitsPoints = 1,
        /// <summary>
        /// fit values are measured in mms.
        /// </summary>
        esriMeasuringUnitsMillimeter = 2,
        /// <summary>
        /// fit values are measured in cms.
        /// </summary>
        esriMeasuringUnitsCentiMeter = 3,
        /// <summary>
        /// fit values are measured in inches.
        /// </summary>
        esriMeasuringUnitsInch = 4
        };
}
