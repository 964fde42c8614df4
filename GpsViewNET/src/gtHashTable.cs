#region Using directives

using System;

#endregion

namespace GpsViewNET {

/// <summary>
/// Summary description for gtHashTable.
/// </summary>
internal class gtHashTable : gtObject {
	private gtArrayList m_listBuckets;
	private int m_iBuckets;

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.0</borland:version>
	/// <borland:description> Constructor </borland:description>
	///////////////////////////////////////////////////////////////////////////	
	///		
	public gtHashTable(int buckets) { //-v2.0
		bool bExTmp = false;
		try {
			m_listBuckets = null;
			// The bucket count must be positive, since the lookups use hash % m_iBuckets and would
			// divide by zero.
			m_iBuckets = buckets;
			m_CreateBuckets(buckets);
			bExTmp = true;
		} finally {
			if (!bExTmp) DestroyObject();
		}
	} //gtHashTable() - v2.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.1</borland:version>
	/// <borland:description> Adds object to the map </borland:description>
	///////////////////////////////////////////////////////////////////////////
	///		
	public bool Add( gtString key, gtObject @object ) {
		if (m_err_num != 0) m_clear_err0();
		
		gtHashNode node;
		bool rv;
		int m_iBuckets;
		
		uint hash = m_DJB2hash(key);
		m_iBuckets = this.m_iBuckets;
		// The bucket head is returned with a reference, which is released below. Add returns true
		// when the key was already present.
		node = (gtHashNode)m_listBuckets.Get( (int)(hash % (uint)m_iBuckets) );
		if( node != null )
			rv = node.Add(key, @object);
		else
			rv = false;
		if (node != null) {
			if (!Environment.HasShutdownStarted) {
				if (node.ReleaseObject() == 0) node.Destroy();
			}
		}
		return rv;
	} //Add() - v2.1

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.1</borland:version>
	/// <borland:description> Gets an object by key and returns it or returns NULL </borland:description>
	///
	///	<returns> object or NULL </returns>
	///////////////////////////////////////////////////////////////////////////
	///	
	public gtObject GetByKey( gtString key ) {
		if (m_err_num != 0) m_clear_err0();
		
		gtHashNode node;
		int m_iBuckets;
		
		uint hash = m_DJB2hash(key);
		m_iBuckets = this.m_iBuckets;
		node = (gtHashNode)m_listBuckets.Get( (int)(hash % (uint)m_iBuckets) );
		gtObject rv;
		if( node != null )
			rv = node.GetByKey(key);
		else
			rv = null;
		if (node != null) {
			if (!Environment.HasShutdownStarted) {
				if (node.ReleaseObject() == 0) node.Destroy();
			}
		}
		return rv;
	} //GetByKey() - v2.1

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.1</borland:version>
	/// <borland:description> Removes object from hash table based on key </borland:description>
	///////////////////////////////////////////////////////////////////////////
	///		
	public void Remove( gtString key ) { //-v2.1
		if (m_err_num != 0) m_clear_err0();
		
		if( key != null ) {
			int node_index;
			gtHashNode node, last, previous, next;
			bool found;
			int m_iBuckets;
			
			uint hash = m_DJB2hash(key);
			m_iBuckets = this.m_iBuckets;
			node = (gtHashNode)m_listBuckets.Get( (int)(hash % (uint)m_iBuckets) );
			found = false;
			last = previous = null;
			if( node != null ) {
				// This walks the chain while holding references. When the loop ends, previous is
				// the node that matched or the last one checked, last is the node before it, and
				// node is the one after it.
				while( !found ) {
					if( previous != null ) previous.AddReference();
					if( last != null ) {
						if (!Environment.HasShutdownStarted) {
							if (last.ReleaseObject() == 0) last.Destroy();
						}
					}
					last = previous;
					if( node != null ) node.AddReference();
					if( previous != null ) {
						if (!Environment.HasShutdownStarted) {
							if (previous.ReleaseObject() == 0) previous.Destroy();
						}
					}
					previous = node;
					found = node.Contains(key);
					next = node.Next();
					if( next != null ) next.AddReference();
					if( node != null ) {
						if (!Environment.HasShutdownStarted) {
							if (node.ReleaseObject() == 0) node.Destroy();
						}
					}
					node = next;
					if( next == null ) {
						break;
					}
					if (!Environment.HasShutdownStarted) {
						if( next.ReleaseObject() == 0 ) next.Destroy();
					}
				}
//did we find the node?
				if( found == true ) { //yes
					// A match in the middle is unlinked by joining last to the node that follows
					// it.
					if( last != null ) { //attach the next node to the last node
						last.SetNext(node);
					} else { //remove node from the bucket and create a new node
						node_index = (int)(m_DJB2hash(key) % (uint)m_iBuckets);
						m_listBuckets.Remove(previous);
						if( node == null )
							node = new gtHashNode();
						m_listBuckets.Insert(node, node_index);
					}
				}
			}
			if (previous != null) {
				if (!Environment.HasShutdownStarted) {
					if( previous.ReleaseObject() == 0 ) previous.Destroy();
				}
			}
			if (last != null) {
				if (!Environment.HasShutdownStarted) {
					if( last.ReleaseObject() == 0 ) last.Destroy();
				}
			}
			if (node != null) {
				if (!Environment.HasShutdownStarted) {
					if (node.ReleaseObject() == 0) node.Destroy();
				}
			}
		}
	} //Remove() - v2.1

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.1</borland:version>
	/// <borland:description> Clears the hash table </borland:description>
	///////////////////////////////////////////////////////////////////////////
	///		
	public void Clear() { //-v2.1
		if( m_listBuckets != null ) {
			// The buckets are released and rebuilt with the same count, so every bucket again has
			// one empty head node.
			m_listBuckets.Clear();
			m_CreateBuckets(m_iBuckets);
		}
	} //Clear() - v2.1

	public void Destroy() {
		GC.SuppressFinalize(this);
		DestroyObject();
	}

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.1</borland:version>
	/// <borland:description> </borland:description>
	///
	///	<returns> hash value calcualted </returns>
	///////////////////////////////////////////////////////////////////////////
	///	
	private uint m_DJB2hash( gtString key ) {
		int i;
		// This is the DJB2 hash: hash = hash*33 + c, starting from 5381 and wrapping at 32 bits.
		// An empty key gives 5381. A null key throws.
		uint hash = 5381;
		i = 0;
		if( i < key.Len() ) {
			do {
				hash = (uint)key.GetChar(i) + (hash<<5)+hash;
				i++;
			} while (i < key.Len());
		}
		return hash;
	} //m_DJB2hash() - v2.1

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.1</borland:version>
	///	<borland:description> gets node by specified key </borland:description>
	///
	///	<returns> gtHashNode </returns>
	///////////////////////////////////////////////////////////////////////////
	///	
	private gtHashNode m_getNodeByKey( gtString key ) {
		uint hash = m_DJB2hash(key);
		int m_iBuckets;
		m_iBuckets = this.m_iBuckets;
		return (gtHashNode)m_listBuckets.Get((int)(hash % (uint)m_iBuckets));
	} //m_getNodeByKey() - v2.1

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.1</borland:version>
	/// <borland:description> returns hash value modulo buckets </borland:description>
	///
	///	<returns> hash value </returns>
	///////////////////////////////////////////////////////////////////////////
	///	
	private int m_moduloHash( uint key, int buckets ) {
		return ((int)(key % (uint)buckets));
	} //m_moduloHash() - v2.1

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.1</borland:version>
	///	<borland:description>Creates buckets </borland:description>
	///
	///	<param name="m_CreateBuckets" version="0.0">
	///	 number of buckets to create
	///	</param>
	///////////////////////////////////////////////////////////////////////////
	///	
	private void m_CreateBuckets( int buckets ) {
		gtHashNode node;
		uint i;
		if( m_listBuckets != null ) {
			if (!Environment.HasShutdownStarted) {
				if (m_listBuckets.ReleaseObject() == 0) m_listBuckets.Destroy();
				m_listBuckets = null;
			}
		}
		m_listBuckets = new gtArrayList();
		// Each bucket gets one empty head node. The list keeps its own reference, so the one from
		// creation is released at once.
		if( 0 < buckets ) {
			i = (uint)buckets;
			do {
				node = new gtHashNode();
				m_listBuckets.Add(node);
				if (node != null) {
					if (!Environment.HasShutdownStarted) {
						if (node.ReleaseObject() == 0) node.Destroy();
					}
				}
				i--;
			} while( i > 0 );
		}
	} //m_CreateBuckets() - v2.1

} //class gtHashTable

}
