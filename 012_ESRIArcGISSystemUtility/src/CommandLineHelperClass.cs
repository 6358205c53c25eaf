/*
 * Wraps a COM coclass that answers two queries about command-line switches. Each query takes the
 * switch flag as a BSTR and returns either the switch's argument string or a presence flag.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility
{
    [Guid("7761C39B-0803-48DC-8830-AEA3595FCF45"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
    [ComImport]
    public class CommandLineHelperClass : CommandLineHelper, ICommandLineHelper {
        /// <summary>
        /// SpecialName together with the get_ prefix marks these as parameterized property getters
        /// keyed by the switch string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ArgumentBySwitch([MarshalAs(UnmanagedType.BStr), In] string switchFlag);
        /// <summary>
        /// Returns a bool for the switch flag passed in as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public virtual extern bool get_SwitchPresent([MarshalAs(UnmanagedType.BStr), In] string switchFlag);
    }
}
