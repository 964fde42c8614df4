#region Using directives

using System;

#endregion

namespace GpsViewNET {

/// <summary>
/// Summary description for gtIterator.
/// </summary>
internal class gtIterator : gtObject {
	private gt_node m_node;

	///////////////////////////////////////////////////////////////////////////	
	/// <param name="gtIterator" version="3.0">
	///		node of the linked list to which to attach the iterator
	///	</param>
	///////////////////////////////////////////////////////////////////////////	
	///		
	public gtIterator( gt_node node_root ) {
		bool bExTmp = false;
		try {
			// The root node is stored without adding a reference.
			m_node = node_root;
			bExTmp = true;
		} finally {
			if (!bExTmp) DestroyObject();
		}
	}

	/// <summary>
	/// The object of the current node, with an added reference, or null past either end.
	/// </summary>
	public gtObject GetObject() {
		gtObject obj = m_node != null ? m_node.@object : null;
		if (obj != null) obj.AddReference();
		return obj;
	}

	public void Next() {
		if (m_node != null) m_node = m_node.next;
	}

	public void Prev() {
		if (m_node != null) m_node = m_node.prev;
	}

	public void Destroy() {
		GC.SuppressFinalize(this);
		DestroyObject();
	}
} //class gtIterator - v3.0

} //namespace GpsViewNET
