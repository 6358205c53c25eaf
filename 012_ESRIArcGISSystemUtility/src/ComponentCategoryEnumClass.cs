/*
 * Wraps a COM enumerator coclass over component categories. Each step yields a name through an out
 * BSTR, together with either a string or a Guid as the return value.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility
{
    [TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("BC9FEE49-DD4C-420B-B142-9AFDAE517FB2"), ClassInterface(ClassInterfaceType.None)]
    [ComImport]
    public class ComponentCategoryEnumClass : ComponentCategoryEnum, IComponentCategoryEnum {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Reset();
        /// <summary>
        /// Next returns one BSTR as its result and passes a second back through the out name
        /// parameter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string Next([MarshalAs(UnmanagedType.BStr)] out string name);
        /// <summary>
        /// NextID returns a Guid by value instead of a string, alongside the same out name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern Guid NextID([MarshalAs(UnmanagedType.BStr)] out string name);
    }
}
