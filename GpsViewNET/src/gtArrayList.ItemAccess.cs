#region Using directives

using System;

#endregion

namespace GpsViewNET {

internal partial class gtArrayList {
	///////////////////////////////////////////////////////////////////////////
	/// <borland:description> Appends the object; a NULL object is ignored when
	///   allow_null is false. The list takes a reference. </borland:description>
	///////////////////////////////////////////////////////////////////////////
	public void Add( gtObject @object ) {
		if (m_err_num != 0) m_clear_err0();
		if( (@object == null) && (!m_bAllowNULL) ) {
			return;
		}
		m_pCriticalSection.Lock();
		m_pObjects.Add(@object);
		m_nLength++;
		if( @object != null )
			@object.AddReference();
		m_pCriticalSection.Unlock();
	} //Add()

	///////////////////////////////////////////////////////////////////////////
	/// <borland:description> Returns the object at index with an added
	///   reference, or NULL outside 0..length-1. </borland:description>
	///////////////////////////////////////////////////////////////////////////
	public gtObject Get( int index ) {
		if (m_err_num != 0) m_clear_err0();
		gtObject obj = null;
		m_pCriticalSection.Lock();
		if( index >= 0 && index < m_nLength ) {
			obj = m_pObjects[index] as gtObject;
			if( obj != null )
				obj.AddReference();
		}
		m_pCriticalSection.Unlock();
		return obj;
	} //Get()

	///////////////////////////////////////////////////////////////////////////
	/// <borland:description> Position of the object, -1 when it is not in the
	///   list. </borland:description>
	///////////////////////////////////////////////////////////////////////////
	public int GetIndexOf( gtObject @object ) {
		if (m_err_num != 0) m_clear_err0();
		m_pCriticalSection.Lock();
		int index = m_pObjects.IndexOf(@object);
		m_pCriticalSection.Unlock();
		return index;
	} //GetIndexOf()

	///////////////////////////////////////////////////////////////////////////
	/// <borland:description> Removes the object at index and releases the
	///   list's reference. </borland:description>
	///////////////////////////////////////////////////////////////////////////
	public void RemoveAt( int index ) {
		if (m_err_num != 0) m_clear_err0();
		m_pCriticalSection.Lock();
		if( index >= 0 && index < m_nLength ) {
			gtObject obj = m_pObjects[index] as gtObject;
			m_pObjects.RemoveAt(index);
			m_nLength--;
			if (obj != null && !Environment.HasShutdownStarted) {
				if (obj.ReleaseObject() == 0) obj.DestroyObject();
			}
		}
		m_pCriticalSection.Unlock();
	} //RemoveAt()
} //class gtArrayList

}
