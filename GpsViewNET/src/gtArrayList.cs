#region Using directives

using System;
using System.Collections;

#endregion

namespace GpsViewNET {

/// <summary>
/// Summary description for gtArrayList.
/// </summary>
internal partial class gtArrayList : gtObject {
	/// <summary>
	/// When false, Insert silently drops null objects at positions other than the end.
	/// </summary>
	private bool	m_bAllowNULL;
	private int		m_nCapacity;
	/// <summary>
	/// m_nLength mirrors the item count and is kept in step with m_pObjects under the lock.
	/// </summary>
	private int		m_nLength;
ArrayList
	m_pObjects;

	gtCriticalSection
	m_pCriticalSection;

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.3</borland:version>
	/// <borland:description>
	///
	/// @The CONSTRUCTOR is used to instantiate a new array object.  It optionaly
	/// takes two parameters; allow_null and capacity.
	///
	/// @allow_null can either be true or false indicatin wether the array is
	/// allowed to hold NULL objects or not.
	///
	/// @The capacity is the initial size of the array.  By increasing the initial
	/// capacity, more memory will be allocated.  When no capacity is given,
	/// 8 objects are allocated.
	///
	/// @Examples: The following examples show how the CTOR is invocked:
	///
	/// @    gtArrayList array1 = gtArrayList();
	/// @The above code allocates 8 object pointers and
	/// @encapsulates a CriticalSection.  Null objects are not allowed.
	///
	/// @    gtArrayList array2 = gtArrayList( 10 );
	/// @This code is identical to the above one except that 10 objects are allocated.
	///
	/// @    gtArrayList array2 = gtArrayList( true );
    /// @This code allocates 8 object pointers but NULL objects are
	/// @allowed to be inserted into this array.
	///
	/// @    gtArrayList array1 = gtArrayList( 12, true );
	/// @This code is similar to the above except 12 objects are allocated.
	///
	/// @Note, it is not possible to insert NULL objects if NULL objects are not allowed
	///
	/// </borland:description>
	///	<param name="m_init" version="2.3">
	///   Capacity (size) of the array
	///	</param>
	///	<param name="m_init" version="2.4">
	///   Boolean value indicationg wether array can contain NULL objects or not
	///	</param>
	///////////////////////////////////////////////////////////////////////////
	///	
	public gtArrayList( int capacity, bool allow_null) {
		bool bExTmp = false;
		try {
			m_init(allow_null, capacity);
			bExTmp = true;
		} finally {
			if (!bExTmp) DestroyObject();
		}
	} //gtArrayList() - v2.3

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>6.0</borland:version>
	/// <borland:description>GPSy Object</borland:description>
	///
	///	<param name="gtArrayList" version="6.0">
	///   Capacity (size) of the array
	///	</param>
	///////////////////////////////////////////////////////////////////////////
	///	
	public gtArrayList( int capacity) {
		bool bExTmp = false;
		try {
			m_init(false, capacity);
			bExTmp = true;
		} finally {
			if (!bExTmp) DestroyObject();
		}
	} //gtArrayList() - v6.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.3</borland:version>
	/// <borland:description>@gtArrayList CTOR 2</borland:description>
	///
	///	<param name="gtArrayList" version="2.4">
	///   Boolean value indicationg wether array can contain NULL objects or not
	///	</param>
	///////////////////////////////////////////////////////////////////////////
	///	
	public gtArrayList( bool allow_null) {
		bool bExTmp = false;
		try {
			m_init(allow_null, 8);
			bExTmp = true;
		} finally {
			if (!bExTmp) DestroyObject();
		}
	} //gtArrayList() - v2.3

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>6.0</borland:version>
	///	<borland:description>GPSy Constructor</borland:description>
	///////////////////////////////////////////////////////////////////////////
	///	
	public gtArrayList() {
		bool bExTmp = false;
		try {
			m_init(false, 8);
			bExTmp = true;
		} finally {
			if (!bExTmp) DestroyObject();
		}
	} //gtArrayList() - v6.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.2</borland:version>
	/// <borland:description>Close </borland:description>
	/// <borland:releases>This method removes all the elements from the list
	/// and sets its length to 0. The objects themselves are not released;
	/// use Clear() to release them.
	/// </borland:releases>
	///////////////////////////////////////////////////////////////////////////
	public override void Close() { //-v6.0
		// Close empties the list without releasing the items, so items not released elsewhere keep
		// their references. Clear is the method that releases them.
		if (m_err_num != 0) m_clear_err0();
		
		if (m_pCriticalSection != null) m_pCriticalSection.Lock();
		m_pObjects.Clear();
		m_nLength = 0;
		if (m_pCriticalSection != null) m_pCriticalSection.Unlock();
	} //Close() - v6.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>6.0</borland:version>
	/// <borland:description> closes all items </borland:description>
	///////////////////////////////////////////////////////////////////////////
	///	
	public void CloseItems() {
		if (m_err_num != 0) m_clear_err0();
		
		gtObject obj;
		
		// Unlike Close, this assumes the critical section exists. Items are closed but stay in the
		// list with their references.
		m_pCriticalSection.Lock();
		
		for(int i=0; i<m_nLength; i++) {
			obj = m_pObjects[i] as gtObject;
			if( obj != null )
				obj.Close();
		}
		
		m_pCriticalSection.Unlock();
	} //CloseItems() - v6.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>6.0</borland:version>
	/// <borland:description> remove the object from the list </borland:description>
	///////////////////////////////////////////////////////////////////////////
	///	
	public void Remove( gtObject	@object ) {
		if (m_err_num != 0) m_clear_err0();
		
		// The object is found by GetIndexOf and removed by RemoveAt; an object that is not present
		// (-1) is ignored.
		int index = GetIndexOf(@object);
		
		if (index != -1)
			RemoveAt(index);
	} //Remove() - v6.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.4</borland:version>
	/// <borland:description>GPSy Method</borland:description>
	///
	///	<param name="Method" version="2.4">
	///   New capacity (size)
	///	</param>
	///////////////////////////////////////////////////////////////////////////
	///	
	public void EnsureCapacity( int capacity) {
		// Does nothing apart from clearing the error; capacity is fixed when the list is built.
		if (m_err_num != 0) m_clear_err0();
	} //EnsureCapacity() - v2.4

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.2</borland:version>
	/// <borland:description> Get Length of the array </borland:description>
	///	<returns> Length of the array </returns>
	/// <borland:version>2.4</borland:version>
	///////////////////////////////////////////////////////////////////////////
	///	
	public int GetLength() {
		if (m_err_num != 0) m_clear_err0();
		
		return m_nLength;
	} //GetLength() - v2.4

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.2</borland:version>
	/// <borland:description> Clears the array </borland:description>
	/// <borland:releases>This method will release all the AddReference()'ed
	/// objects and remove all the elements.
	/// There are no memory leaks, so add_reference() does not have to be called
	///	when Add() method is used to add an object to the list.
	///
	///	@Example:
	///	@The following loop can be discarded.
	///
	///	@    while( array.GetLength() )
	///	@the following single statement will replace the loop:
	///
	///	@    array.Clear();	
	///	</borland:releases>
	///////////////////////////////////////////////////////////////////////////
	///	
	public void Clear() { //-v6.0
		if (m_err_num != 0) m_clear_err0();
		
		gtObject obj;
		
		// Each item gives up the reference the list took when it was added, and is disposed
		// through DestroyObject() when its count reaches zero.
		m_pCriticalSection.Lock();
		
		for(int i=0; i<m_nLength; i++) {
			obj = m_pObjects[i] as gtObject;
			if( obj != null ) {
				if (!Environment.HasShutdownStarted) {
					if (obj.ReleaseObject() == 0) obj.DestroyObject();
				}
			}
		}
		m_pObjects.Clear();
		m_nLength = 0;
		
		m_pCriticalSection.Unlock();
	} //Clear() - v6.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.2</borland:version>
	/// <borland:description> Inserts the object to the list at a specified position.
	///   A NULL object is ignored when (this array)->allow_null is false.
	/// </borland:description>
	///	<param name="a" version="2.2">
	///   Object to be but into the array
	///	</param>
	///	<param name="a" version="2.4">
	///   Position in the array to put the object, 0 <= index <= length
	///	</param>
	///////////////////////////////////////////////////////////////////////////
	/// 	
	public void Insert( gtObject @object, int index ) { //-v6.0
		if (m_err_num != 0) m_clear_err0();
		
		// Appending at the end goes through Add, so any null check there applies instead of the
		// one below.
		if( index == m_nLength ) {
			this.Add(@object);
		} else {
			if( (@object == null) && (!m_bAllowNULL) ) {
				return;
			}
			
			m_pCriticalSection.Lock();
			
			m_pObjects.Insert(index, @object);
			
			// The list owns one reference per item, taken when the item is inserted.
			m_nLength++;
			
			if( @object != null )
				@object.AddReference();
			
			m_pCriticalSection.Unlock();
		}
	} //Insert() - v6.0

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.2</borland:version>
	/// <borland:description> This method will destroy the object in the list at
	///   positionm index and store the new object in its place.
	///   The array length is not affected and there's no memory leak.
	///
	/// @Example:
	///
	/// @    gtObject obj1 = gtObject();  //instantiate object 1
	/// @    gtObject obj2 = gtObject();  //instantiate object 2
	/// @    gtArrayList array = gtArrayList();
	///
	/// @    array.Add(obj1);		//position 0
	/// @    array.Set(obj2, 0);
	///
	/// @array now contains 1 object - obj2 since obj1 was destroyed and released
	///
	///   </borland:description>
	///	<param name="a" version="2.2">
	///   object to be inserted
	///	</param>
	///	<param name="a" version="2.4">
	///   position in the array to put the object (index >= 0 and index <length)
	///	</param>
	///
	///	<borland:needslocking>IsLocked</borland:needslocking>
	///////////////////////////////////////////////////////////////////////////
	///	
	public void Set( gtObject @object, int index ) { //-v6.0
		if (m_err_num != 0) m_clear_err0();
		
		m_pCriticalSection.Lock();
		// The index must be in range 0 to length-1, or ArrayList throws while the lock is held and
		// Unlock is never reached.
		gtObject obj = m_pObjects[index] as gtObject;
		if (obj != null) {
			if (!Environment.HasShutdownStarted) {
				if (obj.ReleaseObject() == 0) obj.DestroyObject();
			}
		}
		// The old item is released before the new one is stored. The length stays the same because
		// this is a replacement.
		m_pObjects[index] = @object;
		if( @object != null ) {
			@object.AddReference();
		}
		m_pCriticalSection.Unlock();
	} //Set() - v6.0

	public void Destroy() {
		GC.SuppressFinalize(this);
		DestroyObject();
	}

	///////////////////////////////////////////////////////////////////////////
	/// <borland:version>2.3</borland:version>
	///	<borland:description> Initializes a new array object. </borland:description>
	///
	///	<param name="m_init" version="2.4">
	///   Boolean value indicating wether array can contain NULL objects or not
	///	</param>
	///	<param name="m_init" version="2.4">
	///   capaicity (size) of the array
	///	</param>
	///////////////////////////////////////////////////////////////////////////
	///	
	private void m_init( bool allow_null, int capacity ) {
		m_nLength = 0;
		m_nCapacity = capacity;
		m_pCriticalSection = new gtCriticalSection();
		// The ArrayList starts at the requested capacity, or 8 by default.
		m_pObjects = new ArrayList(m_nCapacity);
		m_bAllowNULL = allow_null;
	} //m_init() - v2.3
} //class gtArrayList

}
