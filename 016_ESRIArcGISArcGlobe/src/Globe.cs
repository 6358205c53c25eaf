/*
 * Declares four COM enumerations. Each one carries a Guid, so the type keeps the same identity
 * across interop. Each member has an explicit integer, so values passed to or from the COM side
 * match by number.
 */
using System;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcGlobe
{
	[Guid("24717290-9F70-44C9-AA35-58D0EBD9BEF1")]
	public enum esriDefaultLayersMode
	{
		esriDefaultLayersSystem = 0,
		esriDefaultLayersCustom = 1,
		esriDefaultLayersNone = 2,
		esriDefaultLayersOnline = 3,
	}

	[Guid("A04F1453-98B1-4F63-978C-97A73E1D5F78")]
	public enum esriGlobeDeployCacheOp
	{
		esriGlobeDeploySetLocation = 0,
		esriGlobeDeployCopyCache = 1,
	}

	[Guid("B461CDD1-216D-11D6-B2B3-00508BCDDE28")]
	public enum esriGMxCustomizationEvent
	{
		/// <summary>
		/// These members start at 100, not 0. Because values are matched by number across COM,
		/// renumbering any member changes what the other side receives.
		/// </summary>
		esriCEShowGlobeProperties = 100,
		esriCEShowGMxAddDataDialog = 101,
		esriCEShowGMxLayersProperties = 102,
	}

	[Guid("B461CDD0-216D-11D6-B2B3-00508BCDDE28")]
	public enum esriGMxDlgIDs
	{
		esriGMxDlgCustomize = 0,
		esriGMxDlgOptions = 1,
		esriGMxDlgMacros = 2,
		esriGMxDlgVBA = 3,
		esriGMxDlgPageSetup = 4,
		esriGMxDlgPrintSetup = 5,
		esriGMxDlgProperties = 6,
		esriGMxDlgUnlockCustomization = 7,
		esriGMxDlgLockCustomization = 8,
		esriGMxDlgContents = 9,
	}

}
