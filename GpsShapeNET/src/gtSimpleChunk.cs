using GpsShapeNET;
using System;

#pragma warning disable 0626, 1591, 0108, 0149, 0169
namespace GpsShapeNET
{
/// <summary>
/// Byte arena: m_iCurrent bytes of m_iTotalChunkSize are in use, and Close resets usage without
/// freeing memory.
/// </summary>
internal class gtSimpleChunk : gtObject
{
	private int m_iCurrent;

	private int m_iTotalChunkSize;

	private unsafe byte* m_cChunkMemory;

	public unsafe gtSimpleChunk(int size)
	{
		bool flag = false;
		try
		{
			this.m_iCurrent = 0;
			this.m_iTotalChunkSize = size;
			this.m_cChunkMemory = (byte*)Module1.@new((uint)size);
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
	/// Hands out the next size bytes of the chunk, zeroed, or null when they do not fit.
	/// </summary>
	public unsafe void* GetMemoryChunk(int size)
	{
		if (this.m_err_num != 0)
		{
			this.m_clear_err0();
		}
		if (this.m_iCurrent + size > this.m_iTotalChunkSize)
		{
			return null;
		}
		byte* result = this.m_cChunkMemory + this.m_iCurrent;
		for (int i = 0; i < size; i++)
		{
			result[i] = 0;
		}
		this.m_iCurrent = this.m_iCurrent + size;
		return result;
	}

	/// <summary>
	/// Resets the current use position of the object.
	/// Chunk size remains as before.
	/// </summary>
	public override void Close()
	{
		if (this.m_err_num != 0)
		{
			this.m_clear_err0();
		}
		this.m_iCurrent = 0;
	}

	/// <summary>
	/// Return the size of memory currently managed by this object.
	/// </summary>
	public int GetUsedMemory()
	{
		return this.m_iCurrent;
	}

	public int GetTotalMemory()
	{
		return this.m_iTotalChunkSize;
	}

	/// <summary>
	/// MemoryAt returns the memory pointer at the given byte offset of the chunk,
	/// or null if that offset is not in use.
	/// </summary>
	public unsafe void* MemoryAt(int index)
	{
		if (this.m_err_num != 0)
		{
			this.m_clear_err0();
		}
		void* result = null;
		// Offsets inside the allocation but at or past m_iCurrent also give null, so only used
		// bytes are reachable.
		if (index >= 0 && index < this.m_iTotalChunkSize)
		{
			if (index < this.m_iCurrent)
			{
				result = (void*)(this.m_cChunkMemory + index);
			}
		}
		else
		{
			result = null;
		}
		return result;
	}

	public void DestroyChunk()
	{
		GC.SuppressFinalize(this);
		this.Finalize();
    }
}
}
#pragma warning restore 0626, 1591, 0108, 0149, 0169
