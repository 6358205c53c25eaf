using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcScan
{
    /// <summary>
    /// Stored values are fixed by the type library; keep the numbering.
    /// </summary>
    [GuidAttribute("48459143-AA0D-49D5-8E3D-58BCC6601C89")] 
    public enum esriIgnoreHoles { 
        
        /// <summary>
        /// holes are not ignored.
        /// </summary>
        esriIgnoreHolesNone = 0,
        /// <summary>
        /// holes are ignored by the normalized diagonal of the hole.
        /// </summary>
        esriIgnoreHolesDiagonal = 1, 
        /// <summary>
        /// holes are ignored by the area of the hole.
        /// </summary>
        esriIgnoreHolesArea = 2,
        };
}
