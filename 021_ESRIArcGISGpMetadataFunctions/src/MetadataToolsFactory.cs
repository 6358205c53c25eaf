/*
 * Publishes seven metadata geoprocessing tools to the host and registers itself under a component
 * category when the assembly is registered for COM. Each tool has an index in a private enum.
 * CreateGPFunctionNames turns an index into a name object with a category, resource-based texts
 * and a fixed name string; GetFunction and GetFunctionName then match that same string exactly.
 * The three switches must therefore use identical name strings. Every construction also tries to
 * widen the process-wide TLS protocol setting, which a static flag limits to one successful run
 * per process.
 */
using System;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geoprocessing;
using System.Runtime.InteropServices.ComTypes;
using ESRI.ArcGIS.GISClient;
using Microsoft.Win32;


namespace ESRI.ArcGIS.GpMetadataFunctions
{
  /// <summary>
  /// Summary description for MetadataToolsFactory.
  /// </summary>
  [Guid("7A990F89-4707-3D1B-BEF0-2A6FD8D18FCB")]
  [ComVisible(true)]
  public class MetadataToolsFactory : IGPFunctionFactory
  {
    #region class variables
    /// <summary>
    /// Category ID written as a subkey under this class's "Implemented Categories" key during COM
    /// registration, and removed on unregistration.
    /// </summary>
    private const string CATID_GPFunctionFactories = "{FD939A4A-955D-4094-B440-77083E410F41}";
    private const string CONVERSION_FACTORY_NAME = "Metadata Conversion Tools";
    
    /// <summary>
    /// Values start at 0, so MPTranslate is 0 and Validate is 6; inserting or reordering members
    /// shifts every index and the public INDEX_ constants with them.
    /// </summary>
    enum FunctionEnum
    {
      MPTranslate,
      ESRITranslate,
      XSLTransform,
      AIMSPublish,
      ImportMetadata,
      Synchronize,
      Validate,
      LastGPTool // Place holder after the last tool.  Not a real GP function.
    }
    // Construct Aliases from category, or if not defined by you, from name
    public const string FACTORY_ALIAS = "Metadata";
    
    /// <summary>
    /// Public copies of the private enum values, so tool classes such as SchemaValidator can ask
    /// CreateGPFunctionNames for their own name object.
    /// </summary>
    public const int INDEX_MPTranslate = (int)FunctionEnum.MPTranslate;
    public const int INDEX_ESRITranslate = (int)FunctionEnum.ESRITranslate;
    public const int INDEX_XSLTransform = (int)FunctionEnum.XSLTransform;
    public const int INDEX_AIMSPublish = (int)FunctionEnum.AIMSPublish;
    public const int INDEX_ImportMetadata = (int)FunctionEnum.ImportMetadata;
    public const int INDEX_Synchronize = (int)FunctionEnum.Synchronize;
    public const int INDEX_Validate = (int)FunctionEnum.Validate;

    //
    // run before ArcMap loads any tool:
    // - try to set the TLS version value so ArcGIS will use TLS1.1 or TLS1.2
    // - do this once per application instance
    // - seems the base knows nothing about the security protocol values
    private static bool sTLSInit = false;

    #endregion

    // The ESRI-recommended class ID for a GP function factory, is for a GUID to have the same
    // class ID have the same value as its CoClass ID.
    // As reliable as ESRI says this is, we always seem to have an issue finding the registry entries
#region COM Registration Function(s)
    [ComRegisterFunction]
    [ComVisible(true)]
    static void RegisterFunction(Type registerType)
    {
      // Required for ArcGIS Component Category Registrar support
      ArcGISCategoryRegistration(registerType);
    }
    [ComUnregisterFunction]
    [ComVisible(true)]
    static void UnregisterFunction(Type registerType)
    {
      // Required for ArcGIS Component Category Registrar support
      ArcGISCategoryUnregistration(registerType);
    }
    internal static void Reg(string CLSID, string CATID)
    {
      // Substring(18) strips the "HKEY_CLASSES_ROOT\" prefix, which is 18 characters, because the
      // path is resolved against Registry.ClassesRoot. For example,
      // "HKEY_CLASSES_ROOT\CLSID\{guid}" becomes "CLSID\{guid}\Implemented Categories\{catid}".
      Registry.ClassesRoot.CreateSubKey(CLSID.Substring(18) + "\\Implemented Categories\\" + CATID);
    }
    internal static void Unreg(string CLSID, string CATID)
    {
      // Deletes only the category leaf key; passing false means a key that is already missing does
      // not throw.
      Registry.ClassesRoot.DeleteSubKey(CLSID.Substring(18) + "\\Implemented Categories\\" + CATID, false);
    }
    private static void ArcGISCategoryRegistration(Type registerType)
    {
      // Guid formats without braces by default, so the escaped "{{{0}}}" adds them to match the
      // CLSID key name, giving "HKEY_CLASSES_ROOT\CLSID\{...}".
      string regKey = string.Format("HKEY_CLASSES_ROOT\\CLSID\\{{{0}}}", registerType.GUID);
      Reg(regKey, CATID_GPFunctionFactories); 
    }
    private static void ArcGISCategoryUnregistration(Type registerType)
    {
      string regKey = string.Format("HKEY_CLASSES_ROOT\\CLSID\\{{{0}}}", registerType.GUID);
      Unreg(regKey, CATID_GPFunctionFactories); 
    }

#endregion

    /// <summary>
    /// Other methods create new factories freely, so this runs often. Any exception from the TLS
    /// step is swallowed, which means creating a factory never fails because of the registry or
    /// ServicePointManager.
    /// </summary>
    public MetadataToolsFactory()
    {
      try
      {
        // this may prevent TLS related error crashes on some machine configurations
        SetTLSVersion();
      }
      catch { }
    }

    // attempt to add the TLSVERSIONS value to the \SOFTWARE\ESRI\<active-installation>\Settings registry entry
    private void SetTLSVersion()
    {
      // The flag is set only at the end, so if an earlier step throws, the next construction tries
      // again.
      if (sTLSInit) return;

      // default to all TLS values
      System.Net.SecurityProtocolType tlsValue = System.Net.SecurityProtocolType.Tls |
        System.Net.SecurityProtocolType.Tls11 | System.Net.SecurityProtocolType.Tls12;

      // Builds HKEY_CURRENT_USER\SOFTWARE\ESRI\<value of ESRIActiveInstallation>\Settings; the
      // TLSVERSIONS value is read from or written to that key.
      string key = @"HKEY_CURRENT_USER\SOFTWARE\ESRI\"; 
      string evKey = "ESRIActiveInstallation";
      string tlsSetting = "TLSVERSIONS";
      string activeInstall = string.Empty;

      try
      {
        activeInstall = Environment.GetEnvironmentVariable(evKey);
      }
      catch
      {
        activeInstall = string.Empty;
      }
      // Without the environment variable, the registry is skipped entirely and the default
      // Tls|Tls11|Tls12 is still applied below.
      if (!string.IsNullOrEmpty(activeInstall))
      {
        key += activeInstall;
        key += @"\Settings";

        var v = Registry.GetValue(key, tlsSetting, null);
        if (v != null)
        {
          // A DWORD comes back as a boxed int, which unboxes directly to the int-based enum. A
          // value stored as another kind would throw here, and the constructor's catch absorbs it.
          tlsValue = (System.Net.SecurityProtocolType)v;
        }
        else
        {
          // try to write the default all value to the registry
          Registry.SetValue(key, tlsSetting, (System.Int32)tlsValue, RegistryValueKind.DWord);
        }
      }
      // saves any existing values
      int newsetting = (int)System.Net.ServicePointManager.SecurityProtocol;
      // OR keeps whatever protocols were already enabled. For example, an existing Ssl3|Tls
      // (48|192 = 240) combined with the default (192|768|3072 = 4032) gives 4080.
      newsetting |= (int)tlsValue;
      System.Net.ServicePointManager.SecurityProtocol = (System.Net.SecurityProtocolType)newsetting;

      // Reached only when every step above succeeded.
      sTLSInit = true;
    }

    /// <summary>
    /// Each call creates a fresh name object and a fresh factory for its Factory property. An index
    /// outside 0–6 matches no case and returns an unpopulated name.
    /// </summary>
    public IGPFunctionName CreateGPFunctionNames(long pIndex)
    {


      IGPFunctionFactory GPMetadataFunctionsFactory = new MetadataToolsFactory();
      IGPFunctionName gpFunctionName = new GPFunctionNameClass();
      switch ((FunctionEnum)pIndex)
      {
        case FunctionEnum.MPTranslate:
          {
            // The Name string set here is the key that GetFunction and GetFunctionName switch on;
            // changing it requires changing those cases too.
            IGPName namei = (IGPName)gpFunctionName;
            namei.Category = @"Metadata Conversions";
            namei.Description = Utils.GetResString("IDS_USGSMPTRANSLATE_DESC");
            namei.DisplayName = Utils.GetResString("IDS_USGSMPTRANSLATE_DISP");
            namei.Name = "USGSMPTranslator";
            namei.Factory = GPMetadataFunctionsFactory;
            break;
          }
        case FunctionEnum.ESRITranslate:
          {
            IGPName namei = (IGPName)gpFunctionName;
            namei.Category = @"Metadata Conversions";
            namei.Description = Utils.GetResString("IDS_ESRITRANSLATE_DESC");
            namei.DisplayName = Utils.GetResString("IDS_ESRITRANSLATE_DISP");
            namei.Name = "ESRITranslator";
            namei.Factory = GPMetadataFunctionsFactory;
            break;
          }
        case FunctionEnum.XSLTransform:
          {
            IGPName namei = (IGPName)gpFunctionName;
            namei.Category = @"Metadata Conversions";
            namei.Description = Utils.GetResString("IDS_XSLTRANSFORM_DESC");
            namei.DisplayName = Utils.GetResString("IDS_XSLTRANSFORM_DISP");
            namei.Name = "XSLTransform";
            namei.Factory = GPMetadataFunctionsFactory;
            break;
          }
        case FunctionEnum.AIMSPublish:
          {
            IGPName namei = (IGPName)gpFunctionName;
            namei.Category = @"Metadata Conversions";
            namei.Description = Utils.GetResString("IDS_AIMSPUBLISH_DESC");
            namei.DisplayName = Utils.GetResString("IDS_AIMSPUBLISH_DISP");
            namei.Name = "MDPublisher";
            namei.Factory = GPMetadataFunctionsFactory;
            break;
          }
        case FunctionEnum.ImportMetadata:
          {
            IGPName namei = (IGPName)gpFunctionName;
            namei.Category = @"Metadata Conversions";
            namei.Description = Utils.GetResString("IDS_IMPORT_METADATA_DESC");
            namei.DisplayName = Utils.GetResString("IDS_IMPORT_METADATA_DISP");
            namei.Name = "MetadataImporter";
            namei.Factory = GPMetadataFunctionsFactory;
            break;
          }
        case FunctionEnum.Synchronize:
          {
            IGPName namei = (IGPName)gpFunctionName;
            namei.Category = @"Metadata Conversions";
            namei.Description = Utils.GetResString("IDS_SYNCHRONIZE_DESC");
            namei.DisplayName = Utils.GetResString("IDS_SYNCHRONIZE_DISP");
            namei.Name = "SynchronizeMetadata";
            namei.Factory = GPMetadataFunctionsFactory;
            break;
          }
        case FunctionEnum.Validate:
          {
            IGPName namei = (IGPName)gpFunctionName;
            namei.Category = @"Metadata Conversions";
            namei.Description = Utils.GetResString("IDS_VALIDATE_DESC");
            namei.DisplayName = Utils.GetResString("IDS_VALIDATE_DISP");
            namei.Name = "XMLSchemaValidator";
            namei.Factory = GPMetadataFunctionsFactory;
            break;
          }
      }
      return gpFunctionName;
    }

    /// <summary>
    /// Exact, case-sensitive match on the strings assigned in CreateGPFunctionNames; any other name
    /// returns null.
    /// </summary>
    public IGPFunction GetFunction(string Name)
    {
      IGPFunction retFunction = null;
      switch (Name)
      {
        case ("USGSMPTranslator"):
          {
            retFunction = new USGSMPTranslate();
            break;
          }
        case ("ESRITranslator"):
          {
            retFunction = new ESRITranslate();
            break;
          }
        case ("XSLTransform"):
          {
            retFunction = new XSLTranslator();
            break;
          }
        case ("MDPublisher"):
          {
            retFunction = new IMSMDPublisher();
            break;
          }
        case ("MetadataImporter"):
          {
            retFunction = new ImportMetadata();
            break;
          }
        case ("SynchronizeMetadata"):
          {
            retFunction = new Synchronizer();
            break;
          }
        case ("XMLSchemaValidator"):
          {
            retFunction = new SchemaValidator();
            break;
          }
      }
      return retFunction;
    }

    /// <summary>
    /// Derived from the class's Guid attribute in "B" format, which includes braces, so it equals
    /// the CLSID that the registration code writes.
    /// </summary>
    public UID CLSID
    {
      get
      {
        UID clsid = new UIDClass();
        clsid.Value = this.GetType().GUID.ToString("B");
        return clsid;
      }
    }

    /// <summary>
    /// Names are added in enum order, so the enumeration lists the tools from MPTranslate through
    /// Validate.
    /// </summary>
    public IEnumGPName GetFunctionNames()
    {
      // Create and fill the names enumeration.
      IArray thisNames = new EnumGPNameClass();
      MetadataToolsFactory thisFactory = new MetadataToolsFactory();
      thisNames.Add(thisFactory.CreateGPFunctionNames((long)FunctionEnum.MPTranslate));
      thisNames.Add(thisFactory.CreateGPFunctionNames((long)FunctionEnum.ESRITranslate));
      thisNames.Add(thisFactory.CreateGPFunctionNames((long)FunctionEnum.XSLTransform));
      thisNames.Add(thisFactory.CreateGPFunctionNames((long)FunctionEnum.AIMSPublish));
      thisNames.Add(thisFactory.CreateGPFunctionNames((long)FunctionEnum.ImportMetadata));
      thisNames.Add(thisFactory.CreateGPFunctionNames((long)FunctionEnum.Synchronize));
      thisNames.Add(thisFactory.CreateGPFunctionNames((long)FunctionEnum.Validate));
      return (IEnumGPName)thisNames;
    }

    public string Name
    {
      get { return CONVERSION_FACTORY_NAME; }
    }

    public string Alias
    {
      get { return FACTORY_ALIAS; }
    }
    /// <summary>
    /// Delegates to CreateGPFunctionNames through the public index constants. An unknown name
    /// returns the initial empty GPFunctionNameClass rather than null, unlike GetFunction.
    /// </summary>
    public IGPName GetFunctionName(string Name)
    {
      IGPName retName = new GPFunctionNameClass();
      MetadataToolsFactory factory = new MetadataToolsFactory();
      switch (Name)
      {
        case ("USGSMPTranslator"):
          {
            retName = (IGPName)factory.CreateGPFunctionNames(MetadataToolsFactory.INDEX_MPTranslate);
            break;
          }
        case ("ESRITranslator"):
          {
            retName = (IGPName)factory.CreateGPFunctionNames(MetadataToolsFactory.INDEX_ESRITranslate);
            break;
          }
        case ("XSLTransform"):
          {
            retName = (IGPName)factory.CreateGPFunctionNames(MetadataToolsFactory.INDEX_XSLTransform);
            break;
          }
        case ("MDPublisher"):
          {
            retName = (IGPName)factory.CreateGPFunctionNames(MetadataToolsFactory.INDEX_AIMSPublish);
            break;
          }
        case ("MetadataImporter"):
          {
            retName = (IGPName)factory.CreateGPFunctionNames(MetadataToolsFactory.INDEX_ImportMetadata);
            break;
          }
        case ("SynchronizeMetadata"):
          {
            retName = (IGPName)factory.CreateGPFunctionNames(MetadataToolsFactory.INDEX_Synchronize);
            break;
          }
        case ("XMLSchemaValidator"):
          {
            retName = (IGPName)factory.CreateGPFunctionNames(MetadataToolsFactory.INDEX_Validate);
            break;
          }
      }
      return retName;
    }
    // There are no function environments for the metadata functions
    public IEnumGPEnvironment GetFunctionEnvironments()
    {
      // Returning null tells callers the factory supplies no environment settings.
      return null; // no GP environments exist for the metadata functions
    }
  }
}
