/*
 * Lets managed code use a COM accuracy-table object, which the runtime creates from its Guid:
 * GetAccuracy fetches one IGSAccuracy by integer id, and Categories reads the category list.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  [System.Runtime.InteropServices.ComImport]
  [System.Runtime.InteropServices.Guid("704F41BA-1A9B-4082-8F5F-86E0B28211AA")]
  [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
  public class CECadastralAccuraciesClass : CECadastralAccuracies, ESRI.ArcGIS.GeoSurvey.ICadastralAccuracies
  {
    /// <summary>
    /// The interface pointer that comes back is wrapped as IGSAccuracy, and Id is passed in only.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    public virtual extern ESRI.ArcGIS.GeoSurvey.IGSAccuracy GetAccuracy([System.Runtime.InteropServices.In] int Id);

    /// <summary>
    /// The value comes back as a VARIANT, so callers get a plain object and must cast it
    /// themselves.
    /// </summary>
    public virtual extern object Categories { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] get; }
  }
}
