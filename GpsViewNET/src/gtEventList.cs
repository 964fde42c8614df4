#region Using directives

using System;
using System.Threading;

#endregion

namespace GpsViewNET {

/// <summary>
/// Summary description for gtEventList.
/// </summary>
internal class gtEventList : gtObject {
	gtLinkedList     m_events;

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>4.1</borland:version>
	/// <borland:description> </borland:description>
	///////////////////////////////////////////////////////////////////////////
	///		
	public gtEventList() {
		bool bExTmp = false;
		try {
			m_events = new gtLinkedList();
			bExTmp = true;
		} finally {
			if (!bExTmp) DestroyObject();
		}
	} //gtEventList() - v4.1
    	
	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>4.1</borland:version>
	/// <borland:description> calls Close on each item added to the list and then
	/// clears the list </borland:description>
	///////////////////////////////////////////////////////////////////////////
	///		
	public override void Close() {
		m_events.Close();
	} //Close() - v4.1

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>4.1</borland:version>
	/// <borland:description> </borland:description>
	///
	///	<param name="AddEvent" version="4.1">
	///	  event to be added
	///	</param>
	///////////////////////////////////////////////////////////////////////////
	///	
	public void AddEvent( gtEvent	a ) {
		// The list is keyed by the event's handle, which RemoveEvent uses to find it again.
		m_events.Insert(a, -1, false);
	} //AddEvent() - v4.1

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>4.1</borland:version>
	/// <borland:description> removes event from the list </borland:description>
	///
	///	<param name="RemoveEvent" version="4.1" direction="in">
	///	  event to be removed
	///	</param>
	///////////////////////////////////////////////////////////////////////////
	///	
	public void RemoveEvent( gtEvent	a ) {
		if (a != null) {
			m_events.Remove(a.GetHandle());
		}
	} //RemoveEvent() - v4.1

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>4.1</borland:version>
	/// <borland:description> waits for signal from any of the event in the list </borland:description>
	///
	///	<returns> First event to get signaled </returns>
	///////////////////////////////////////////////////////////////////////////
	///		
	public gtEvent Wait() {
		return WaitTimeout(-1);
    } //Wait() - v4.1

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>4.1</borland:version>
	/// <borland:description> waits for signal from any of the event in the
	/// list with a time out value </borland:description>
	///
	///	<returns> First event to get signaled. Returns NULL if none of the events
	///    were signaled before timeout occurs </returns>
	///////////////////////////////////////////////////////////////////////////
	///		
	public gtEvent WaitTimeout( int timeout ) {
		gtEvent e;
		int i;
		int event_cnt = m_events.Count();

		// With no events there is nothing to wait on, and WaitAny rejects an empty array, so null
		// is returned at once.
		if (event_cnt == 0) {
			return null;
		}

		WaitHandle[] waitHandles = new WaitHandle[event_cnt];

		// The linked list is indexed from 1 and the handle array from 0, so list item i goes into
		// slot i-1.
		for (i=1; i<=event_cnt; i++) {
			e = (gtEvent)m_events.GetByIndex(i); //Does AddRef on gtObject
			// Only the .NET wait handle is kept. The reference taken by GetByIndex is given back
			// right away.
			waitHandles[i-1] = e.GetNETObject();
			if (e != null) {
				if (!Environment.HasShutdownStarted) {
					if (e.ReleaseObject() == 0) e.DestroyObject();
				}
			}
		}

		int code;
		if (timeout == -1) {
			// A timeout of -1 waits with no limit.
			code = WaitHandle.WaitAny(waitHandles);
		} else {
			code = WaitHandle.WaitAny(waitHandles, timeout, false);
		}
		if (code == WaitHandle.WaitTimeout) {
			e = null;
		} else {
			// WaitAny returns a 0-based index; adding 1 maps it back to the list. The event
			// returned carries a reference the caller must release. If the list changed during the
			// wait, the index may point to a different event.
			e = (gtEvent)m_events.GetByIndex(code+1); //Does AddRef on gtObject - use this since index starts at 1
		}
		return e;
	} //WaitTimeout() - v4.1

	public void Destroy() {
		GC.SuppressFinalize(this);
		DestroyObject();
	}

} //class gtEventList

}
