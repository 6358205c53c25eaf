/*
 * Declares an IUnknown-based COM interface whose members take an int Row to fetch an IGSLine,
 * insert one, delete a row, or read and set a per-row bool, plus two parameterless calls. Members
 * map to vtable slots in declaration order, so reordering them would send calls to the wrong
 * unmanaged method.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using ESRI.ArcGIS.GeoSurvey;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComImport]
	[Guid("FF4A0F39-BFA7-49D8-8C82-911E77AD539C")]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IParcelConstruction
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IEnumGSLines GetLines();

		/// <summary>
		/// ppLine is passed both ways, so the caller's reference may be replaced; the bool comes
		/// back as the return value.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool GetLine([In] int Row, [In] [Out] [MarshalAs(UnmanagedType.Interface)] ref IGSLine ppLine);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void InsertGridRow([In] int Row, [In] [MarshalAs(UnmanagedType.Interface)] IGSLine pLine);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void DeleteGridRow([In] int Row);

		[MethodImpl(MethodImplOptions.InternalCall)]
		bool GetLineSelection([In] int Row);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetLineSelection([In] int Row, [In] bool IsSelected);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void ClearLineSelection();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void ResetOriginPoint();
	}
}
