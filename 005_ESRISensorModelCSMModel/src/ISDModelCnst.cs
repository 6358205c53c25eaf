/*
 * Holds integer codes for a metadata model: static methods return fixed version numbers, and two
 * static fields hold codes set once by the static constructor. The constructor is private, so no
 * outside code can create an instance.
 */
namespace ESRI.SensorModel.CSM.Model {
  // Class ESRI.SensorModel.CSM.Model.ISDModelCnst
  public class ISDModelCnst :
                          System.IDisposable {
    public static int CODE_STD_DATA_SEGMENT_NITF_METADATA_MODEL;
    public static int CODE_TRE_NITF_METADATA_MODEL;

    public static int IntNITFVersionNumber20() {
      return 20;
    }

    public static int IntNITFVersionNumber21() {
      return 21;
    }

    public static int IntNITFVersionNumberUninitialized() {
      // Returns -2; together with -1, it sits below every version code returned here.
      return -2;
    }

    public static int IntNITFVersionNumberUnknown() {
      return -1;
    }

    public static int IntNSIFVersionNumber10() {
      // Returns 100, which is distinct from the 20 and 21 codes.
      return 100;
    }

    // Ctor
    private ISDModelCnst()
      : base () {
    }

    // Method ESRI.SensorModel.CSM.Model.ISDModelCnst.Dispose
    protected virtual void Dispose(
              [System.Runtime.InteropServices.MarshalAs(
                  System.Runtime.InteropServices.UnmanagedType.U1)] bool disposing) {
    }

    // Method ESRI.SensorModel.CSM.Model.ISDModelCnst.Dispose
    public void Dispose() {
      this.Dispose(true);
      // Tells the runtime not to finalize this object, because disposal has already run.
      System.GC.SuppressFinalize(this);
    }

    // Static Ctor
    static ISDModelCnst() {
      // The static constructor runs before the class is first used, so the two fields are already
      // 1 and 0 when read.
      ISDModelCnst.CODE_TRE_NITF_METADATA_MODEL = 1;
      ISDModelCnst.CODE_STD_DATA_SEGMENT_NITF_METADATA_MODEL = 0;
    }
  }
}
