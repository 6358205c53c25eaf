/*
 * Receives parcel join event callbacks through IParcelJoinEvents and sends each one to its public
 * delegate field, dropping the event when that field is null. m_dwCookie starts at 0 and is not
 * used within the class.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	[ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
	public sealed class IParcelJoinEvents_SinkHelper : IParcelJoinEvents
	{
		public IParcelJoinEvents_OnJoinLinkRemovedEventHandler m_OnJoinLinkRemovedDelegate;

		public IParcelJoinEvents_OnAutoJoinEventHandler m_OnAutoJoinDelegate;

		public int m_dwCookie;

		internal IParcelJoinEvents_SinkHelper()
		{
			this.m_dwCookie = 0;
			this.m_OnJoinLinkRemovedDelegate = null;
			this.m_OnAutoJoinDelegate = null;
		}

		/// <summary>
		/// Neither event carries arguments, so each delegate is invoked with none.
		/// </summary>
		public void OnJoinLinkRemoved()
		{
			if (!object.Equals(this.m_OnJoinLinkRemovedDelegate, null))
			{
				this.m_OnJoinLinkRemovedDelegate();
			}
		}

		public void OnAutoJoin()
		{
			if (!object.Equals(this.m_OnAutoJoinDelegate, null))
			{
				this.m_OnAutoJoinDelegate();
			}
		}
	}
}
