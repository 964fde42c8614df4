using System;
using System.Reflection;
using GpsToolsNET;

namespace GpsShapeNET
{
	/// <summary>
	/// A record whose fields list starts empty; GetCount returns 0 until fields are set.
	/// </summary>
	internal class gtDbfDataRecord : gtObject
	{
		private gtLinkedList m_llFields;
		private gtDbfHeader m_dataHeader;

		public gtDbfDataRecord()
		{
			bool func = false;
			try
			{
				m_llFields = null;
				m_dataHeader = null;
				func = true;
			}
			finally
			{
				// Calls oc only when the constructor body did not complete.
				if(func == false) {oc();}
			}
		}

		public int GetCount()
		{
			int iCount = 0;
			gtLinkedList fields = m_llFields;
			if(fields != null)
			{
				iCount = fields.Count();
			}
			return (iCount);
		}
		public void Destroy()
		{
			GC.SuppressFinalize(this);
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
		}
	}
}
