/*
 * Declares a COM interface of three parameterless void calls whose effects live wholly in the
 * unmanaged implementation; a failing HRESULT surfaces as an exception.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.Cadastral;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[Guid("42143809-6F8A-4F8A-8426-3F388568095D")]
	public interface IParcelEditBuild
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Build();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void Unbuild();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SaveCurrentBuildMethod();
	}
}
