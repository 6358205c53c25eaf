/*
 * Wraps the COM class with the given GUID as an object whose members are all extern InternalCall
 * stubs running in native code. ICadastralEditorPage carries an object handed in, a query on such
 * an object and an apply step. IParcelDetailsPropPage adds activation, clearing and a DoesApply
 * check, and IParcelTemplate repeats the template pair found on ParcelConstructionClass.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.Framework;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.Geometry;
using ESRI.ArcGIS.Editor;
using ESRI.ArcGIS.Cadastral;
using ESRI.ArcGIS.GeoSurvey;

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// Summary description for ParcelDetailsPropPage.
	/// </summary>
	[ComImport]
	[ClassInterface(ClassInterfaceType.None)]
	[Guid("F3CEE3A8-9CCC-4F6A-A5DB-F72CF30C823D")]
	public class ParcelDetailsPropPageClass : ParcelDetailsPropPage, ICadastralEditorPage, IParcelDetailsPropPage, IParcelTemplate

	{
		#region ICadastralEditorPage Members
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void Refresh();
        /// <summary>
        /// The argument is marshaled as a bare IUnknown, so any COM object can be passed in.
        /// QueryObject takes the same kind of argument and answers with a bool.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void SetObject([In] [MarshalAs(UnmanagedType.IUnknown)]object pUnk);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern bool QueryObject([In] [MarshalAs(UnmanagedType.IUnknown)]object pUnk);
        /// <summary>
        /// Takes no arguments and returns nothing.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void OnApply();

        #endregion

        #region IParcelDetailsPropPage Members
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void OnSetActive();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void Clear();
        /// <summary>
        /// Returns a bool and takes no arguments.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern bool DoesApply();

        #endregion

        #region IParcelTemplate Members
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void SetParcelTemplate([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Carto.IEditTemplate pParcelTemplate);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ESRI.ArcGIS.Carto.IEditTemplate GetParcelTemplate();

        #endregion
    }
}
