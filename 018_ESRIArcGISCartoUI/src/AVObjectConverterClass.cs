/*
 * Wraps a COM converter coclass through its runtime-callable wrapper, and each extern method here
 * is forwarded to that coclass. It accepts a file path, hands back IAVObject instances from a
 * parameterless NextObject or by integer ID, and maps IAVObject arguments to color, element,
 * renderer, geometry, envelope, font, symbol, spatial reference, feature class and map interfaces.
 * Other calls apply symbology to a feature layer, or import a named layout or view into existing
 * objects.
 */
namespace ESRI.ArcGIS.CartoUI
{
    using ESRI.ArcGIS.Carto;
    using ESRI.ArcGIS.Display;
    using ESRI.ArcGIS.Geodatabase;
    using ESRI.ArcGIS.Geometry;
    using stdole;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("049EADD4-DD95-11D3-9FD4-00C04F6BC78E"), ClassInterface(ClassInterfaceType.None), ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class AVObjectConverterClass : ESRI.ArcGIS.CartoUI.AVObjectConverter, ESRI.ArcGIS.CartoUI.IAVObjectConverter
    {
        /// <summary>
        /// The path is marshaled as a BSTR and nothing is returned, so a failing HRESULT from COM
        /// surfaces as a managed exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ReadObjects([In, MarshalAs(UnmanagedType.BStr)] string filePath);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Reset();

        /// <summary>
        /// It takes no arguments, so which IAVObject it returns depends on state held inside the
        /// COM object between calls.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern IAVObject NextObject();

        [return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern IColor ConvertColor([In, MarshalAs(UnmanagedType.Interface)] IAVObject colorObject);
        /// <summary>
        /// Besides the origin pair shared with ConvertGeometry and ConvertBounds, this takes a
        /// 16-bit pass value and an IGraphicsContainer, all passed in.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern IElement ConvertElement([In, MarshalAs(UnmanagedType.Interface)] IAVObject graphicObject, double xOrigin, double yOrigin, short pass, [In, MarshalAs(UnmanagedType.Interface)] IGraphicsContainer gContainer);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern IFeatureRenderer ConvertLegend([In, MarshalAs(UnmanagedType.Interface)] IAVObject legendObject);
        /// <summary>
        /// ConvertGeometry and ConvertBounds take the same xOrigin, yOrigin pair by value, so one
        /// origin can be applied to both shapes and rectangles.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern IGeometry ConvertGeometry([In, MarshalAs(UnmanagedType.Interface)] IAVObject shapeObject, double xOrigin, double yOrigin);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern IEnvelope ConvertBounds([In, MarshalAs(UnmanagedType.Interface)] IAVObject rectObject, double xOrigin, double yOrigin);
        /// <summary>
        /// ComAliasName records that the returned interface is the stdole.IFontDisp type-library
        /// alias.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern stdole.IFontDisp ConvertFont([In, MarshalAs(UnmanagedType.Interface)] IAVObject fontObject);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern ISymbol ConvertSymbol([In, MarshalAs(UnmanagedType.Interface)] IAVObject symbolObj);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern ISpatialReference ConvertProjection([In, MarshalAs(UnmanagedType.Interface)] IAVObject projectionObj);
        /// <summary>
        /// The 32-bit ID is passed by value; this is the one lookup that needs no IAVObject
        /// argument.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern IAVObject QueryObjectByID([In] int objID);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern IFeatureClass QueryFeatureClass([In, MarshalAs(UnmanagedType.Interface)] IAVObject fThemeObject);
        /// <summary>
        /// With no return value, the only argument that can carry a result back is the
        /// IFeatureLayer passed in.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetFeatureSymbology([In, MarshalAs(UnmanagedType.Interface)] IAVObject themeObject, [In, MarshalAs(UnmanagedType.Interface)] IFeatureLayer flayer);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern IMap ConnectToView([In, MarshalAs(UnmanagedType.Interface)] IAVObject viewObject);
        /// <summary>
        /// Unlike AVObjectClass.QueryPropertyValue, which returns a string, this returns the
        /// property as another IAVObject.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern IAVObject QueryObjectProperty([In, MarshalAs(UnmanagedType.Interface)] IAVObject obj, [In, MarshalAs(UnmanagedType.BStr)] string propertyName);
        /// <summary>
        /// ImportLayout and ImportView share one shape: a BSTR name plus an existing target object,
        /// with no return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ImportLayout([In, MarshalAs(UnmanagedType.BStr)] string layoutName, [In, MarshalAs(UnmanagedType.Interface)] IPageLayout pLayout);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ImportView([In, MarshalAs(UnmanagedType.BStr)] string viewName, [In, MarshalAs(UnmanagedType.Interface)] IMap pMap);
    }
}
