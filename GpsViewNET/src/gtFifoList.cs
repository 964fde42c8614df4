#region Using directives

using System;

#endregion

namespace GpsViewNET {

/// <summary>
/// Summary description for gtFifoList.
/// </summary>
internal class gtFifoList : gtObject {
	/// <summary>
	/// Items are added at the tail and taken from the head, so the list works in first-in,
	/// first-out order.
	/// </summary>
	gtLinkedList m_listLinked;

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>4.5</borland:version>
	/// <borland:description> </borland:description>
	///////////////////////////////////////////////////////////////////////////
	///	
	public gtFifoList() {
		bool bExTmp = false;
		try {
			m_listLinked = new gtLinkedList();
			bExTmp = true;
		} finally {
			if (!bExTmp) DestroyObject();
		}
	} //gtFifoList() - v4.5

	////PUBLIC
	
	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>4.5</borland:version>
	/// <borland:description> calls Close on each item added to the list and then
	/// clears the list </borland:description>
	///////////////////////////////////////////////////////////////////////////
	///	
	public override void Close() {
		m_listLinked.Close();
	} //Close() - v4.5

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>5.1</borland:version>
	/// <borland:description> calls close on each item added to the list but
	/// does not remove the items from the list </borland:description>
	///////////////////////////////////////////////////////////////////////////
	///	
	public void CloseItems() {
		m_listLinked.CloseItems();
	} //CloseItems() - v5.1

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>4.5</borland:version>
	/// <borland:description> inserts object into the list </borland:description>
	///
	///	<param name="a" version="4.5">
	///	  object tob e added
	///	</param>
	///////////////////////////////////////////////////////////////////////////
	///	
	public void Insert( gtObject a ) {
		m_listLinked.Insert(a, -1, false);
	} //Insert() - v4.5

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>4.5</borland:version>
	/// <borland:description> Peeks an object at specific location </borland:description>
	///
	///	<param name="a" version="4.5" direction="in">
	///	  zero-based index of the element to peek
	///	</param>
	///
	///	<returns> object at desired location (index) </returns>
	///////////////////////////////////////////////////////////////////////////
	///	
	public gtObject Peek( int index) {
		// Peek takes a 0-based index while the list is indexed from 1.
		return m_listLinked.GetByIndex(index+1);
	} //Peek2() - v4.5

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>4.5</borland:version>
	/// <borland:description> Peeks an object at the beginning of the list </borland:description>
	///
	///	<returns> object </returns>
	///////////////////////////////////////////////////////////////////////////
	/// 	
	public gtObject Peek() {
		return m_listLinked.First();
	} //Peek1() - v4.5

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>4.5</borland:version>
	/// <borland:description> gets object from the front of the list </borland:description>
	///
	///	<returns> object </returns>
	///////////////////////////////////////////////////////////////////////////
	/// 	
	public gtObject Get() {
		// The lock holds First and Remove together, so two consumers cannot take the same item.
		m_listLinked.Lock();
		gtObject o = m_listLinked.First();
		if (o != null) {
			// Removal is by handle, so it relies on handles being unique within the list.
			m_listLinked.Remove(o.GetHandle());
		}
		m_listLinked.Unlock();
		return o;
	} //Get() - v4.5

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>4.5</borland:version>
	/// <borland:description> removes object from the end of the list </borland:description>
	///
	///	<returns> object </returns>
	///////////////////////////////////////////////////////////////////////////
	/// 	
	public gtObject Last() {
		m_listLinked.Lock();
		gtObject o = m_listLinked.Last();
		// The list's reference moves to the caller, who must release the object.
		m_listLinked.RemoveLast();
		m_listLinked.Unlock();
		return o; //We still hold the reference from removal, so just return.
	} //Last() - v4.5

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>4.5</borland:version>
	/// <borland:description> returns number of items in the list </borland:description>
	///
	///	<returns> number of items in the list </returns>
	///////////////////////////////////////////////////////////////////////////
	/// 	
	public int Count() {
		return m_listLinked.Count();
	} //Count() - v4.5

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.3</borland:version>
	/// <borland:description> 2.3 implementation compatible </borland:description>
	///
	///	<returns> number of items in the list </returns>
	///////////////////////////////////////////////////////////////////////////
	///	
	public int GetLength() {
		return m_listLinked.Count();
	} //GetLength() - v2.3

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.3</borland:version>
	/// <borland:description> sets object into thread safe mode </borland:description>
	///
	///	<param name="a" version="2.3">
	///	  new state Thread Safe=true/Not=false
	///	</param>
	///////////////////////////////////////////////////////////////////////////
	///	
	public void SetThreadSafe( bool v ) {
		// Passed straight on to the underlying linked list.
		m_listLinked.SetThreadSafe(v);
	} //SetThreadSafe() - v2.3

	public void Destroy() {
		GC.SuppressFinalize(this);
		DestroyObject();
	}

} //class gtFifoList

}
