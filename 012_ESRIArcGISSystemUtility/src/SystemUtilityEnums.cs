/*
 * Declares six COM-visible enumerations, each with its own GUID. In every one, the members start
 * at 0 and rise by one with no gaps, so a stored integer maps back to a member by its position.
 */
using System;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility
{
	#region Enums

	[Guid("97EDC825-43A0-4947-9C46-BD367929D0CC")]
	public enum esriCodeConverterStatus
	{
		/// <summary>
		/// Three status values, 0 through 2, with no flags, so they cannot be combined bitwise.
		/// </summary>
		esriCCSSuccess = 0,
		esriCCSWarnings = 1,
		esriCCSFailed = 2,
	}

	[Guid("91854FC0-65F1-4CD6-9835-D884B93CCE61")]
	public enum esriDevelopmentLanguage
	{
		esriDLVB6 = 0,
		esriDLVBA = 1,
		esriDLCpp = 2,
		esriDLJava = 3,
		esriDLDelphi = 4,
		esriDLCSharp = 5,
		esriDLVBNet = 6,
	}

	[Guid("390ED9B8-D759-44BF-B8AB-3697D45FEC84")]
	public enum esriDocumentHelperElementTypes
	{
		esriDHETName = 0,
		esriDHETType = 1,
		esriDHETSize = 2,
		esriDHETCreated = 3,
		esriDHETModified = 4,
		esriDHETAccessed = 5,
	}

	[Guid("00CC7915-460A-4277-895B-DB449F1761CF")]
	public enum esriDocumentHelperObjectTypes
	{
		esriDHOTStyleGallery = 0,
		esriDHOTPreview = 1,
		esriDHOTPageLayout = 2,
		esriDHOTMap = 3,
		esriDHOTSafePageLayout = 4,
		esriDHOTPageLayoutNewMap = 5,
	}

	/// <summary>
	/// Values 0 to 3 have the same numbers as the first four esriDocumentHelperObjectTypes members,
	/// so casting 3 gives esriDHROTMap from esriDHOTMap. Values 4 and 5 of that enum have no member
	/// here.
	/// </summary>
	[Guid("B077238E-A389-4EE0-8995-C148BAC1CB59")]
	public enum esriDocumentHelperReplacementObjectTypes
	{
		esriDHROTStyleGallery = 0,
		esriDHROTPreview = 1,
		esriDHROTPageLayout = 2,
		esriDHROTMap = 3,
	}

	/// <summary>
	/// Values 0 to 3 line up with the same positions in the two document helper enums above. Values
	/// 4 and 5 differ: esriEUTVBAProject and esriEUTUIControls here, against esriDHOTSafePageLayout
	/// and esriDHOTPageLayoutNewMap there.
	/// </summary>
	[Guid("6C735D8F-3093-44FA-960F-3623E3B977DE")]
	public enum esriElementUpdateTypes
	{
		esriEUTStyleGallery = 0,
		esriEUTPreview = 1,
		esriEUTPageLayout = 2,
		esriEUTMap = 3,
		esriEUTVBAProject = 4,
		esriEUTUIControls = 5,
	}
	#endregion
}
