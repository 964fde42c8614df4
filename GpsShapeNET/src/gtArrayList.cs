/*
 * Keeps an ordered list of gtObject items in a System.Collections.ArrayList, guarded by a
 * gtCriticalSection, with the item count kept separately in m_nLength. Insert and Set add a
 * reference to each item they store. Clear and Set drop the list's reference and destroy an item
 * once its count reaches zero. Close and CloseItems work differently: Close empties the list but
 * leaves reference counts alone, while CloseItems closes each item but keeps it in the list.
 */
using GpsShapeNET;
using System;
using System.Collections;
using System.Runtime.InteropServices;

#pragma warning disable 0626, 1591, 0149, 0169
namespace GpsShapeNET
{
internal partial class gtArrayList : gtObject
{
	/// <summary>
	/// When false, Insert silently skips null items.
	/// </summary>
	private bool m_bAllowNULL;

	private int m_nCapacity;

	/// <summary>
	/// Item count kept beside the ArrayList; every loop here is bounded by it rather than by the
	/// ArrayList's own count.
	/// </summary>
	private int m_nLength;

	private System.Collections.ArrayList m_pObjects;

	private gtCriticalSection m_pCriticalSection;

	/// <summary>
	/// If m_init throws, the finally block destroys the half-built object before the exception
	/// leaves; each constructor follows this pattern.
	/// </summary>
	public gtArrayList(int capacity, [MarshalAs(UnmanagedType.U1)] bool allow_null)
	{
		bool flag = false;
		try
		{
			this.m_init(allow_null, capacity);
			flag = true;
		}
		finally
		{
			if (!flag)
			{
				this.DestroyObject();
			}
		}
	}

	public gtArrayList(int capacity)
	{
		bool flag = false;
		try
		{
			this.m_init(false, capacity);
			flag = true;
		}
		finally
		{
			if (!flag)
			{
				this.DestroyObject();
			}
		}
	}

	public gtArrayList([MarshalAs(UnmanagedType.U1)] bool allow_null)
	{
		bool flag = false;
		try
		{
			this.m_init(allow_null, 8);
			flag = true;
		}
		finally
		{
			if (!flag)
			{
				this.DestroyObject();
			}
		}
	}

	public gtArrayList()
	{
		bool flag = false;
		try
		{
			this.m_init(false, 8);
			flag = true;
		}
		finally
		{
			if (!flag)
			{
				this.DestroyObject();
			}
		}
	}

	/// <summary>
	/// Empties the list without releasing or destroying the items, so their reference counts are
	/// left as they were.
	/// </summary>
	public override void Close()
	{
		if (this.m_err_num != 0)
		{
			this.m_clear_err0();
		}
		gtCriticalSection pCriticalSection = this.m_pCriticalSection;
		if (pCriticalSection != null)
		{
			pCriticalSection.Lock();
		}
		this.m_pObjects.Clear();
		this.m_nLength = 0;
		pCriticalSection = this.m_pCriticalSection;
		if (pCriticalSection != null)
		{
			pCriticalSection.Unlock();
		}
	}

	/// <summary>
	/// Closes each non-null item in place; the items stay in the list and keep the list's
	/// reference.
	/// </summary>
	public void CloseItems()
	{
		if (this.m_err_num != 0)
		{
			this.m_clear_err0();
		}
		this.m_pCriticalSection.Lock();
		int num = 0;
		if (0 < this.m_nLength)
		{
			do
			{
				gtObject gtObject = this.m_pObjects[num] as gtObject;
				if (gtObject != null)
				{
					gtObject.Close();
				}
				num = num + 1;
			}
			while (num < this.m_nLength);
		}
		this.m_pCriticalSection.Unlock();
	}

	public void Remove(gtObject @object)
	{
		if (this.m_err_num != 0)
		{
			this.m_clear_err0();
		}
		// GetIndexOf returns -1 when the object is absent, and then nothing is removed.
		int indexOf = this.GetIndexOf(@object);
		if (indexOf != -1)
		{
			this.RemoveAt(indexOf);
		}
	}

	public void EnsureCapacity(int capacity)
	{
		if (this.m_err_num != 0)
		{
			this.m_clear_err0();
		}
	}

	public int GetLength()
	{
		if (this.m_err_num != 0)
		{
			this.m_clear_err0();
		}
		return this.m_nLength;
	}

	/// <summary>
	/// Clean removes all the objects in the array.
	/// </summary>
	public void Clear()
	{
		if (this.m_err_num != 0)
		{
			this.m_clear_err0();
		}
		this.m_pCriticalSection.Lock();
		int num = 0;
		if (0 < this.m_nLength)
		{
			do
			{
                gtObject gtObject = this.m_pObjects[num] as gtObject;
				// Drops the list's reference to each item and destroys the item once its count
				// reaches zero; no release is attempted during process shutdown.
				if (gtObject != null && !System.Environment.HasShutdownStarted && 0 == gtObject.ReleaseObject())
				{
					gtObject.DestroyObject();
				}
				num = num + 1;
			}
			while (num < this.m_nLength);
		}

        this.m_pObjects.Clear();
        this.m_nLength = 0;
        this.m_pCriticalSection.Unlock();
    }

    public void Insert(gtObject @object, int index)
    {
        if (this.m_err_num != 0)
        {
            this.m_clear_err0();
        }

        // An index equal to the length appends through Add; for example, with 3 items, index 3
        // goes to Add.
        if (index == this.m_nLength)
        {
            this.Add(@object);
            return;
        }
        // A null object is dropped without error unless nulls were allowed, and only non-null
        // objects gain a reference.
        if (null != @object || this.m_bAllowNULL)
        {
            this.m_pCriticalSection.Lock();
            this.m_pObjects.Insert(index, @object);
            this.m_nLength = this.m_nLength + 1;
            if (null != @object)
            {
                @object.AddReference();
            }
            this.m_pCriticalSection.Unlock();
        }
    }

    /// <summary>
    /// Sets a specific object to a certain index in the array.
    /// </summary>
    /// <param name="object">
    /// Object to be placed in the array.
    /// </param>
    /// <param name="index">
    /// Index position the object has to be placed at. There should already be another object
    /// in the array at that index.
    /// </param>
    public void Set(gtObject @object, int index)
    {
        if (this.m_err_num != 0)
        {
            this.m_clear_err0();
        }
        this.m_pCriticalSection.Lock();
        // The old item is released before the new one is stored; the index must already exist,
        // since the ArrayList indexer throws for an index past its count.
        gtObject gtObject = this.m_pObjects[index] as gtObject;
        if (gtObject != null && !System.Environment.HasShutdownStarted &&
               0 == gtObject.ReleaseObject())
        {
            gtObject.DestroyObject();
        }
        this.m_pObjects[index] = @object;
        if (@object != null)
        {
            @object.AddReference();
        }
        this.m_pCriticalSection.Unlock();
    }

    private void m_init([MarshalAs(UnmanagedType.U1)] bool allow_null, int capacity)
    {
        this.m_nLength = 0;
        this.m_nCapacity = capacity;
        this.m_pCriticalSection = new gtCriticalSection();
        // m_nCapacity only sizes the ArrayList's initial storage, and the list still grows past
        // it.
        this.m_pObjects = new System.Collections.ArrayList(this.m_nCapacity);
        this.m_bAllowNULL = allow_null;
    }

    public void DestroyList()
	{
		// Suppresses the finalizer and then runs it directly, so cleanup happens now and not a
		// second time during garbage collection.
		GC.SuppressFinalize(this);
		this.Finalize();
	}
}
}
#pragma warning restore 0626, 1591, 0149, 0169
