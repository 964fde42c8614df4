/*
 * A growable memory pool built from fixed-size gtSimpleChunk blocks kept in a list. GetMemoryChunk
 * allocates from the active block and opens a new one when a request would not fit. MemoryAt maps
 * a flat index to block index/m_iChunkSize and the remainder inside that block. Both methods share
 * the active block and index, so a MemoryAt lookup changes which block the next GetMemoryChunk
 * call checks first. Close cuts the list back to the current block.
 */
using System;
using System.Reflection;
using GpsToolsNET;

namespace GpsShapeNET
{
	// MemoryAt returns 0 instead of throwing an exception when index is outside boundary.
	internal class gtExtendedChunk : gtObject
	{
		private int m_iCurrent;
		private int m_iChunkSize;
		private int m_iTotalChunkSize;
		private int m_iActiveIndex;
		private gtLinkedListEx m_pChunkList;
		private gtSimpleChunk m_pActiveChunk;

		public unsafe void * GetMemoryChunk(int size)
		{
			if(m_err_num != 0) m_clear_err0();
			// Precondition: m_pActiveChunk is set. Example with m_iChunkSize 100 and 90 bytes
			// used: a request of 20 opens block 1 and m_iCurrent becomes 100*1+20 = 120.
			if(m_pActiveChunk.GetUsedMemory() + size > m_pActiveChunk.GetTotalMemory())
			{
				gtSimpleChunk NewChunk = new gtSimpleChunk(m_iChunkSize);
				if(NewChunk!=null) NewChunk.AddReference();
				if(m_pActiveChunk!=null && System.Environment.HasShutdownStarted==false)
				{
					if(m_pActiveChunk.ReleaseObject()==0)
					{
						if(m_pActiveChunk != null) m_pActiveChunk.DestroyObject();
					}
					m_pActiveChunk = null;
				}
				m_pActiveChunk = NewChunk;
				m_pChunkList.Insert(NewChunk);
				if(NewChunk!=null && System.Environment.HasShutdownStarted==false)
				{
					// The extra reference taken before the swap is handed back once the block is
					// both active and stored in the list.
					if(NewChunk.ReleaseObject()==0)
					{
						if(NewChunk != null) NewChunk.DestroyObject();
					}
				}
				m_iActiveIndex += 1;
				// m_iCurrent is measured in chunk capacity, so unused tail space of a previous chunk
				// is counted and flat indexes match the mapping used by MemoryAt.
				m_iCurrent = m_iChunkSize * m_iActiveIndex + size;
				m_iTotalChunkSize += m_iChunkSize;
				return m_pActiveChunk.GetMemoryChunk(size);
			}
			else
			{
				m_iCurrent = m_iCurrent + size;
				return (m_pActiveChunk.GetMemoryChunk(size) );
			}
		}

		public override void Close()
		{
			if(m_err_num != 0) m_clear_err0();
			m_iCurrent = 0;
			m_iActiveIndex = 0;
			if(m_pChunkList!=null && System.Environment.HasShutdownStarted==false)
			{
				if(m_pChunkList.ReleaseObject()==0)
				{
					if(m_pChunkList != null) m_pChunkList.DestroyListEx();
				}
				m_pChunkList = null;
			}
			gtSimpleChunk active = m_pActiveChunk;
			if(active!=null) active.Close();
			m_pChunkList = new gtLinkedListEx();
			m_pChunkList.Insert(m_pActiveChunk,-1, false);
		}

		public int GetUsedMemory()
		{
			return m_iCurrent;
		}

		public unsafe void * MemoryAt(int index)
		{
			if(m_err_num != 0) m_clear_err0();
			// Any index past the allocated capacity, or past the last byte handed out, yields null
			// instead of an exception.
			if((index < 0) || (index >= m_iTotalChunkSize))
			{
				return null;
			}
			if(index >= m_iCurrent)
			{
				return null;
			}
			int xo;
			if((xo = index / m_iChunkSize) != m_iActiveIndex)
			{
				m_iActiveIndex = xo;
				// The cast reaches the 1-based base GetByIndex rather than gtLinkedListEx's
				// 0-based one, hence xo+1. For example, index 120 with block size 100 gives xo 1
				// and offset 20.
				gtSimpleChunk NewChunk = (gtSimpleChunk)((gtLinkedList)m_pChunkList).GetByIndex(xo+1);
				if(NewChunk!=null) NewChunk.AddReference();
				if(m_pActiveChunk!=null && System.Environment.HasShutdownStarted==false)
				{
					if(m_pActiveChunk.ReleaseObject()==0)
					{
						if(m_pActiveChunk != null) m_pActiveChunk.DestroyObject();
					}
					m_pActiveChunk = null;
				}
				m_pActiveChunk = NewChunk;
				if(NewChunk!=null && System.Environment.HasShutdownStarted==false)
				{
					if(NewChunk.ReleaseObject()==0)
					{
						if(NewChunk != null) NewChunk.DestroyObject();
					}
				}
			}
			return (m_pActiveChunk.MemoryAt(index - m_iChunkSize * xo) );
		}

		public void Destroy()
		{
			GC.SuppressFinalize(this);
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
		}
	}
} // namespace GpsShapeNET
