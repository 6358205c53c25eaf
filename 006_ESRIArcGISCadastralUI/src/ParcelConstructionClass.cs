/*
 * Declares a runtime callable wrapper for the COM class with the given GUID, so creating it
 * activates that native object and every member is an extern InternalCall stub whose body runs in
 * the native code. No managed logic or fields live here, and all calls from any of the listed
 * interfaces reach the one native instance. Rows are addressed by an int index and exchange
 * IGSLine objects, while points are addressed by an int id and exchange IGSPoint objects.
 * Interface arguments and results cross the boundary as COM interface pointers through
 * MarshalAs(Interface). With ClassInterfaceType.None no class interface is generated, so callers
 * work through the listed interfaces.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.GeoDatabaseExtensions;
using ESRI.ArcGIS.GeoSurvey;
using ESRI.ArcGIS.Geometry;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Cadastral;
using System.Runtime.InteropServices.ComTypes;


namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// Summary description for ParcelConstruction.
	/// </summary>
	[ComImport]
	[ClassInterface(ClassInterfaceType.None)]
	[Guid("D512B671-83E6-4655-8237-6C7CA11F6954")]	 
	public class ParcelConstructionClass : ParcelConstruction, IParcelConstruction
		, IParcelConstruction2 
		, IParcelConstruction3 
		, IParcelConstruction4 
		, IParentLines
		, ICadastralLineStrings
		, ESRI.ArcGIS.GeoSurvey.ICadastralLinePoints
		, ICadastralLinePointsEx
		, ESRI.ArcGIS.GeoSurvey.ICadastralPoints
		, ICadastralFixedPoints
		, IParcelTemplate
		, IConstructionGeometryCache
		, IBasisOfBearing
		, ICadastralUnbuildableLines
	{

	#region Methods
		
        /// <summary>
        /// This is the parameterless overload, and the IParcelConstruction3 overload further down
        /// takes two flags. Both return an IEnumGSLines.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]  
		public virtual extern ESRI.ArcGIS.GeoSurvey.IEnumGSLines GetLines();
		
        /// <summary>
        /// Returns a bool and also passes the IGSLine by reference in both directions, so the
        /// native side can replace the reference the caller supplied. Read ppLine after the call
        /// rather than relying on the object passed in.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern bool GetLine([In]int Row, [In] [Out] [MarshalAs(UnmanagedType.Interface)]ref ESRI.ArcGIS.GeoSurvey.IGSLine ppLine);

        /// <summary>
        /// Two-argument form, and the public overload under IParcelConstruction3 adds an
        /// enforeEmptyAsLast flag. The argument count picks which native entry runs.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void InsertGridRow([In]int Row, [In] [MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSLine pLine);
		
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void DeleteGridRow([In]int Row);
		
        /// <summary>
        /// Selection is read and written per int row index, the same index that GetLine and
        /// InsertGridRow take.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern bool GetLineSelection([In]int Row);
		
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void SetLineSelection([In]int Row, [In]bool IsSelected);
		
        /// <summary>
        /// Takes no row argument, unlike GetLineSelection and SetLineSelection.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void ClearLineSelection();
		
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void ResetOriginPoint();
		
        /// <summary>
        /// Three-argument public form. An explicit IParcelConstruction3 copy and a five-argument
        /// overload with recalculate and forceAssignment also exist, and the reference type and
        /// argument list the caller uses decide which one binds.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void SetOriginPoint([In]int PointID, [In]double X, [In]double Y);
		
        /// <summary>
        /// Returns an int, while the overload with two ref arguments returns a double. The two are
        /// told apart only by their parameter lists.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern int GetOriginPoint();

        /// <summary>
        /// Also declared explicitly for IParcelConstruction3 and IParcelConstruction4. Calls
        /// through those interface references bind to the explicit declarations, and calls on the
        /// class type bind here.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void RecalculatePoints();

	
        /// <summary>
        /// This explicit implementation is callable only through an IParcelConstruction3 reference,
        /// not on a ParcelConstructionClass variable.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        extern void IParcelConstruction3.SetOriginPoint([In]int PointID, [In]double X, [In]double Y);
		
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        extern int IParcelConstruction3.GetOriginPoint();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        extern void IParcelConstruction3.RecalculatePoints();
	
        /// <summary>
        /// One-flag overload. The two-flag version puts CommitTableToParcel before
        /// AddLinesFromSource, so a single bool does not carry the same meaning in both forms.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void UpdateGridFromGSLines([In]bool AddLinesFromSource);
		
        /// <summary>
        /// Returns the polyline for a row index as a COM interface, and an explicit
        /// IParcelConstruction4 copy of this signature exists too.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ESRI.ArcGIS.Geometry.IPolyline GetLineGeometry([In]int Row);
		
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void RecalculatePointsEx([In]bool MeasurementView);
		
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void SortLines();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void DeleteAllLines();

        /// <summary>
        /// The line is passed in only. forLinePersistance is the other input, and nothing is
        /// returned.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void ApplyScaleAndRotation([In] [MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSLine pGSLine, [In]bool forLinePersistance);

        /// <summary>
        /// Binds an IEditTemplate to one row index and carries applyTemplate as a separate bool
        /// beside it.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void SetLineTemplate([In]int Row, [In] [MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.Carto.IEditTemplate pLineTemplate, [In]bool applyTemplate);

        /// <summary>
        /// Third declaration of RecalculatePoints, bound only for calls through an
        /// IParcelConstruction4 reference.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        extern void IParcelConstruction4.RecalculatePoints();

	    #endregion

		#region Properties
	
        /// <summary>
        /// Write-only and explicit: it has only a setter, reachable through an IParcelConstruction4
        /// reference, so the value cannot be read back here.
        /// </summary>
        extern int IParcelConstruction4.CurrentRow
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [param: In]
            set;
	    }
		
        /// <summary>
        /// Like CurrentRow, this can be set through IParcelConstruction4 but never read.
        /// </summary>
        extern int IParcelConstruction4.CurrentColumn
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }
        /// <summary>
        /// Read-only and explicit, so the IParcelConstructionData is obtainable only through an
        /// IParcelConstruction4 reference.
        /// </summary>
        extern ESRI.ArcGIS.GeoDatabaseExtensions.IParcelConstructionData IParcelConstruction4.ConstructionData
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
		}
		
		#endregion

		#region IParcelConstruction2 Members

        /// <summary>
        /// Two-flag overload of the one-flag UpdateGridFromGSLines above. Note the argument order
        /// when switching between them.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void UpdateGridFromGSLines([In]bool CommitTableToParcel, [In]bool AddLinesFromSource);
        /// <summary>
        /// This and the following explicit members repeat public signatures declared above, so
        /// calls through an IParcelConstruction4 reference resolve to them rather than to the
        /// public members.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)] 
        extern ESRI.ArcGIS.Geometry.IPolyline IParcelConstruction4.GetLineGeometry([In]int Row);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        extern void IParcelConstruction4.RecalculatePointsEx([In]bool MeasurementView);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        extern void IParcelConstruction4.SortLines();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        extern void IParcelConstruction4.DeleteAllLines();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        extern void IParcelConstruction4.ApplyScaleAndRotation([In] [MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSLine pGSLine, [In]bool forLinePersistance);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        extern void IParcelConstruction4.SetLineTemplate([In]int Row, [In] [MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.Carto.IEditTemplate pLineTemplate, [In]bool applyTemplate);
        /// <summary>
        /// Get-only and explicit, readable only through an IParcelConstruction4 reference.
        /// </summary>
        extern ESRI.ArcGIS.Carto.IEditTemplate IParcelConstruction4.DefaultLineTemplate
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// Five-argument form that adds recalculate and forceAssignment to the three-argument
        /// SetOriginPoint.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void SetOriginPoint([In]int PointID, [In]double X, [In]double Y, [In]bool recalculate, [In]bool forceAssignment);
        /// <summary>
        /// Returns a double and writes back through both ref arguments, giving three values from
        /// one call. Pass initialized variables, since both are In, Out.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern double GetOriginPoint([In, Out]ref int PointID, [In, Out]ref double X);
        /// <summary>
        /// Same shape as the five-argument SetOriginPoint minus forceAssignment.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void SetEndPoint([In]int PointID, [In]double X, [In]double Y, [In]bool recalculate);
        /// <summary>
        /// Same shape as the ref-based GetOriginPoint, with two values written back and a double
        /// returned.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern double GetEndPoint([In, Out]ref int PointID, [In, Out]ref double X);

        #endregion

        #region IParcelConstruction3 Members

        /// <summary>
        /// Two-flag overload of GetLines, returning the same IEnumGSLines type.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ESRI.ArcGIS.GeoSurvey.IEnumGSLines GetLines([In]bool ShowParentLines, [In]bool returnLineStringParts);
        /// <summary>
        /// Features arrive as an esriSystem IArray along with a maxLines count and a double
        /// pointTolerance. Nothing is returned, so any effect can be seen only through later reads
        /// such as GetLines.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void PasteLines([In]esriPasteLineCoodinatesTypes coordinatesUsage, [In]bool showWarningUI, [In]int maxLines, [In] [MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.Carto.IEditTemplate pLineTemplate, [In] [MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.esriSystem.IArray pFeatures, [In]double pointTolerance);
        /// <summary>
        /// enforeEmptyAsLast is kept as spelled. This three-argument form is public alongside the
        /// two-argument InsertGridRow.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void InsertGridRow([In]int Row, [In] [MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.GeoSurvey.IGSLine pLine, [In]bool enforeEmptyAsLast);
        /// <summary>
        /// Takes a template and an enumSLTOperations value but no row index, unlike
        /// SetLineTemplate.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void SetLineTemplateToLines([In] [MarshalAs(UnmanagedType.Interface)]ESRI.ArcGIS.Carto.IEditTemplate pTemplate, [In] enumSLTOperations Operation);
        /// <summary>
        /// Takes a double tolerance and reports its outcome as a bool.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern bool Planarize([In]double Tolerance);
        /// <summary>
        /// The method shares its name with its second bool parameter, which C# allows.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void ShowParentLines([In]bool suspendRedraw, [In] bool ShowParentLines);

        #endregion

        #region IParentLines Members

        /// <summary>
        /// Takes two int ids and returns the result as an ILongArray.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ESRI.ArcGIS.esriSystem.ILongArray FindLinePoints([In] int from, [In] int to);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ESRI.ArcGIS.GeoSurvey.IGSPoint GetPoint([In] int Id);
        /// <summary>
        /// pPointa and pPointb are out parameters, so callers need not initialize them and only the
        /// native side writes them.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void FindLinePoint([In]int LinePoint, out int pPointa, out int pPointb);
        /// <summary>
        /// Takes the same three ids that FindLinePoint relates, with LinePoint last here instead of
        /// first.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void AddLinePoint([In]int PointA, [In]int PointB, [In]int LinePoint);
        /// <summary>
        /// Declared as an ordinary method with an int argument rather than as a C# property, so it
        /// is called with parentheses.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern bool get_InternalPoint([In] int PointID);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void DeleteLinePoint([In]int LinePoint);

        #endregion

        #region ICadastralLineStrings Members

        /// <summary>
        /// pId is In, Out, so its starting value is sent along and the result comes back through
        /// it.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void GetNextUnusedPointId([In] int startPt, [In,Out]ref int pId);
        /// <summary>
        /// The enumerator comes back through the ref argument, not as a return value. bRecycling
        /// travels as a plain bool with the envelope.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void GetPoints([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geometry.IEnvelope pIEnvelope, [In]bool bRecycling, [In, Out][MarshalAs(UnmanagedType.Interface)] ref ESRI.ArcGIS.GeoSurvey.IEnumGSPoints ppEnumGSPoints);

        #endregion

        #region ICadastralLinePoints Members

        /// <summary>
        /// The @ prefix lets the C# keyword fixed be used as the parameter name.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void SetFixedPoint([In] int Id, [In] bool @fixed);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void AddPoint([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSPoint pGSPoint);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern bool GetFixedPoint([In] int Id);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void DeletePoint([In] int Id);
        /// <summary>
        /// Three doubles go in, and the id plus two doubles are exchanged by reference in both
        /// directions.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void FindPoint([In]double dX, [In] double dY, [In] double dTolerance, [In,Out]ref int pId, [In, Out] ref double pXo, [In, Out] ref double pYo);

        #endregion

        #region ICadastralFixedPoints Members

        /// <summary>
        /// Takes no id, unlike SetFixedPoint and GetFixedPoint, which work one id at a time.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void ClearFixedPoints();

        #endregion

        #region IParcelTemplate Members

        /// <summary>
        /// The same SetParcelTemplate and GetParcelTemplate pair is declared on
        /// ParcelDetailsPropPageClass for its own native object.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void SetParcelTemplate([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Carto.IEditTemplate pParcelTemplate);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ESRI.ArcGIS.Carto.IEditTemplate GetParcelTemplate();

        #endregion

        #region IConstructionGeometryCache Members

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void ClearCache();

        #endregion

		#region ICadastralUnbuildableLines Members
        
        /// <summary>
        /// Returns the same IEnumGSLines type as GetLines.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IEnumGSLines GetUnbuildableLines();
        /// <summary>
        /// AddLine and RemoveLine each take one IGSLine in only.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void AddLine([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pGSLine);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void RemoveLine([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pGSLine);
        /// <summary>
        /// Takes no argument and returns nothing.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void RemoveAll();
		#endregion
	}
}
