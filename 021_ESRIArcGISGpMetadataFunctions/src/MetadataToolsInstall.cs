using System.Collections;
using System.ComponentModel;
using System.Configuration.Install;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.GpMetadataFunctions
{
	/// <summary>
	/// Summary description for MetadataToolsInstall.
	/// </summary>
	[RunInstaller(true)]
	public class MetadataToolsInstall : System.Configuration.Install.Installer
	{
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components;

		public MetadataToolsInstall()
		{
			// This call is required by the Designer.
			InitializeComponent();
		}
    public override void Install(IDictionary stateSaver)
    {
      // The base installer runs first. After it, the assembly's COM types are registered with
      // their codebase, which invokes the ComRegisterFunction of the factory.
      base.Install(stateSaver);

      RegistrationServices rsrv = new RegistrationServices();
      // SetCodeBase records the assembly path, so COM can load it from outside the GAC.
      rsrv.RegisterAssembly(this.GetType().Assembly, AssemblyRegistrationFlags.SetCodeBase);
    }
    public override void Uninstall(IDictionary savedState)
    {
      // COM unregistration runs the ComUnregisterFunction, which removes the category key.
      base.Uninstall(savedState);

      RegistrationServices rsrv = new RegistrationServices();
      rsrv.UnregisterAssembly(this.GetType().Assembly);
    }
		#region Component Designer generated code
		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if( components != null )
					components.Dispose();
			}
			base.Dispose( disposing );
		}
		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			// 
			// MetadataToolsInstall
			// 
      this.components = new System.ComponentModel.Container();
    }
		#endregion


		#endregion
	}
}
