/*
 * Lets managed code read one accuracy record held by a COM object, which the runtime creates from
 * the class Guid. Each property getter is an InternalCall stub, so every read is routed to the COM
 * object through the implemented interfaces and no managed logic runs. All six properties are
 * read-only, since none has a setter.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  [System.Runtime.InteropServices.ComImport]
  [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
  [System.Runtime.InteropServices.Guid("CE7F8E2B-993D-4BAD-AA4B-AADFAEEC3EE0")]
  public class CEAccuracyFeatureClass : CEAccuracyFeature, ESRI.ArcGIS.GeoSurvey.IGSAccuracy
  {
    public virtual extern int Category { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

    public virtual extern double BrgSD { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

    public virtual extern double DistSD { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

    public virtual extern double PPM { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

    public virtual extern bool Default { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

    /// <summary>
    /// The marshaler turns the BSTR from the COM getter into a managed string.
    /// </summary>
    public virtual extern string Description { [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
  }
}
