/*
 * Wraps a COM coclass, activated by its Guid, whose Clear, Hide and AppendErrorText calls the
 * runtime forwards to the COM object. None of the three methods returns a value.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility
{
    [ClassInterface(ClassInterfaceType.None), Guid("40ACCBDA-720A-4B17-980B-B173F791958E"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    public class ErrorDialogClass : IErrorDialog, ErrorDialog {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Clear();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Hide();
        /// <summary>
        /// The error text is marshalled as a BSTR. Unlike the other string parameters in these
        /// classes, it carries no In attribute.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AppendErrorText([MarshalAs(UnmanagedType.BStr)] string ErrorText);
    }
}
