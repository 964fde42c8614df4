/*
 * Keeps one key and object per node and chains further nodes for keys that land in the same place,
 * forming a singly linked chain. Add walks the chain: an empty node takes the pair, a node with an
 * equal key ends the walk and reports a duplicate, and otherwise the next node is created on
 * demand. GetByKey follows the same path for lookups, while Contains checks only the current node.
 */
#region Using directives

using System;

#endregion

namespace GpsViewNET {

/// <summary>
/// Summary description for gtHash.
/// </summary>
internal class gtHashNode : gtObject {
	/// <summary>
	/// Next node in the chain, or null at the end; created in Add on a key mismatch and replaced
	/// through SetNext.
	/// </summary>
	private gtHashNode m_hashNodeNext;
	private gtObject m_object;
	/// <summary>
	/// Null marks an empty node: Add fills it, and GetByKey stops searching there.
	/// </summary>
	private gtString m_strKey;

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.0</borland:version>
	/// <borland:description> Constructor </borland:description>
	///////////////////////////////////////////////////////////////////////////	
	///	
	public gtHashNode() {
		bool bExTmp = false;
		try {
			m_object = null;
			m_strKey = null;
			m_hashNodeNext = null;
			bExTmp = true;
		} finally {
			if (!bExTmp) DestroyObject();
		}
	} //gtHashNode() - v2.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>3.0</borland:version>
	/// <borland:description> </borland:description>
	///////////////////////////////////////////////////////////////////////////	
	///	
	public bool Add( gtString key, gtObject	@object ) {
		// Compare's result is tested against this value, so a match means the key is already
		// present.
		bool result = true;
		// False means the pair was stored somewhere in the chain; true means an equal key already
		// existed and nothing changed.
		bool return_value = false;

		if( m_strKey == null ) {
			// The node takes its own reference on the key and the object, which it keeps while
			// holding them.
			if( key != null )
				key.AddReference();
			if( m_strKey != null ) {
				if (!Environment.HasShutdownStarted) {
					if (m_strKey.ReleaseObject() == 0) m_strKey.DestroyObject();
					m_strKey = null;
				}
			}
			m_strKey = key;
			if( @object != null )
				@object.AddReference();
			if( m_object != null ) {
				if (!Environment.HasShutdownStarted) {
					if( m_object.ReleaseObject() == 0) m_object.DestroyObject();
					m_object = null;
				}
			}
			m_object = @object;
		} else if( m_strKey.Compare(key) == result ) {
			return_value = true;
		} else {
			// Example: with keys A then B reaching the same first node, that node keeps A and a
			// new second node receives B.
			if( m_hashNodeNext == null )
				m_hashNodeNext = new gtHashNode();
			return_value = m_hashNodeNext.Add(key, @object);
		}

		return return_value;
	} //Add() - v3.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>3.0</borland:version>
	/// <borland:description> </borland:description>
	///////////////////////////////////////////////////////////////////////////	
	///	
	public gtObject GetByKey( gtString key ) {
		// The object is returned without an added reference, unlike Next, so the caller must not
		// release it.
		gtObject rv = null;
		if( m_strKey != null )
			if( m_strKey.Compare(key) )
				rv = m_object;
			else
				if( m_hashNodeNext != null )
					rv = m_hashNodeNext.GetByKey(key);
			
		return rv;
	} //GetByKey() - v3.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>3.0</borland:version>
	/// <borland:description> </borland:description>
	///////////////////////////////////////////////////////////////////////////	
	///	
	public bool Contains( gtString key ) {
		bool return_value = false;
		// Only this node's key is compared; later nodes are not examined.
		if( m_strKey != null )
			return_value = (m_strKey.Compare(key)) ? true: false;
		return return_value;
	} //Contains() - v3.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>3.0</borland:version>
	/// <borland:description> </borland:description>
	///////////////////////////////////////////////////////////////////////////	
	///	
	public gtHashNode Next() {
		// The caller receives its own reference and must release it when done.
		if( m_hashNodeNext != null )
			m_hashNodeNext.AddReference();
		return m_hashNodeNext;
	} //Next() - v3.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>3.0</borland:version>
	/// <borland:description> </borland:description>
	///////////////////////////////////////////////////////////////////////////	
	///	
	public void SetNext( gtHashNode node ) {
		// The new node is referenced before the old link is released, so passing the current next
		// node keeps its count above zero.
		if( node != null )
			node.AddReference();
		if( m_hashNodeNext != null ) {
			// During runtime shutdown the old link is neither released nor cleared, and is simply
			// overwritten.
			if (!Environment.HasShutdownStarted) {
				if( m_hashNodeNext.ReleaseObject() == 0 ) m_hashNodeNext.Destroy();
				m_hashNodeNext = null;
			}
		}
		m_hashNodeNext = node;
	} //SetNext() - v3.0

	public void Destroy() {
		GC.SuppressFinalize(this);
		DestroyObject();
	}
} //class gtHash

}
