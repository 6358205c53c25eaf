/*
 * Declares a COM interface converting between GeoSurvey records and Geometry objects: it builds
 * ICurve lines from an IGSLine with ICadastralPoints, turns GS points into IPoint and back, reads
 * coordinates through ref doubles, and converts XY pairs, distances and envelopes by an
 * esriCadastralUnitConversionType.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  using System.Runtime.InteropServices;
[ComImport]
[Guid("1CAEE89E-1359-4C55-B28A-80F7C2D1CA31")]
[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
public interface IMetricUnitConverter
{
  /// <summary>
  /// Unlike GetLine, this adds a reversal flag and an IPoint that can override the start point;
  /// both take the ICadastralPoints collection alongside the line.
  /// </summary>
  [return: MarshalAs(UnmanagedType.Interface)]
    ESRI.ArcGIS.Geometry.ICurve GetSurveyedLine([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pGSLine, [In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.ICadastralPoints pCadaPoints, [In] bool isReversed, [In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IPoint pStartPointOverride);
  [return: MarshalAs(UnmanagedType.Interface)]
    ESRI.ArcGIS.Geometry.ICurve GetLine([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pGSLine, [In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.ICadastralPoints pCadaPoints);
  /// <summary>
  /// ePointType selects which point of the line is read; its X and Y come back in the ref doubles,
  /// whose incoming values are marshalled in too.
  /// </summary>
  void GetLineCoordinates([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pGSLine, [In] esriCadastralPointType ePointType, [In][Out] ref double pX, [In][Out] ref double pY);
  /// <summary>
  /// The GS point is taken as a plain IUnknown, so any COM object can be passed;
  /// GetPointCoordinates accepts it the same way.
  /// </summary>
  [return: MarshalAs(UnmanagedType.Interface)]
    ESRI.ArcGIS.Geometry.IPoint GetPoint([In][MarshalAs(UnmanagedType.IUnknown)] object pGSPoint);
  /// <summary>
  /// Builds a GeoSurvey point from an IPoint; SetGSControlPoint returns an IGSControlPoint instead,
  /// and the Coordinates variants take raw X, Y and Z.
  /// </summary>
  [return: MarshalAs(UnmanagedType.Interface)]
    ESRI.ArcGIS.GeoSurvey.IGSPoint SetGSPoint([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IPoint pPoint);
  [return: MarshalAs(UnmanagedType.Interface)]
    ESRI.ArcGIS.GeoSurvey.IGSControlPoint SetGSControlPoint([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IPoint pPoint);
  void GetPointCoordinates([In][MarshalAs(UnmanagedType.IUnknown)] object pGSPoint, [In][Out] ref double pX, [In][Out] ref double pY, [In][Out] ref double pZ);
  [return: MarshalAs(UnmanagedType.Interface)]
    ESRI.ArcGIS.GeoSurvey.IGSPoint SetGSPointCoordinates([In] double X, [In] double Y, [In] double Z);
  [return: MarshalAs(UnmanagedType.Interface)]
    ESRI.ArcGIS.GeoSurvey.IGSControlPoint SetGSControlPointCoordinates([In] double X, [In] double Y, [In] double Z);
  /// <summary>
  /// Results go to pX and pY while X and Y stay inputs; ConvertDistance follows the same pattern
  /// with one value.
  /// </summary>
  void ConvertXY([In] esriCadastralUnitConversionType eConversionType, [In] double X, [In] double Y, [In][Out] ref double pX, [In][Out] ref double pY);
  void ConvertDistance([In] esriCadastralUnitConversionType eConversionType, [In] double dist, [In][Out] ref double pDist);
  /// <summary>
  /// The converted envelope comes back as the return value rather than through a ref parameter.
  /// </summary>
  [return: MarshalAs(UnmanagedType.Interface)]
    ESRI.ArcGIS.Geometry.IEnvelope ConvertEnvelope([In] esriCadastralUnitConversionType eConversionType, [In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IEnvelope pEnvelope);
}
}
