/*
 * Presents a run of gtDBChunk objects held in a gtLinkedList as one sequence of records addressed
 * by a single global index. A cursor, made of the active chunk, its zero-based chunk index, the
 * record index inside it and the global index it stands for (m_iLastIndex), is moved by
 * m_find_chunk; m_do_insert writes at a chunk and record position and, when that chunk is full,
 * adds a chunk after it and moves half the records over through m_split. Chunks taken from the
 * list are reference counted: AddReference before keeping one, ReleaseObject after use, and
 * DestroyDBChunk when the count reaches zero outside runtime shutdown.
 */
using System;
using System.Linq;
using System.Reflection;

namespace GpsShapeNET
{
    internal partial class gtDBManager : gtObject
    {
        private int m_iRecordSize;
        /// <summary>
        /// Capacity of chunks created after the second; m_iSecondChunkSize is used when the list
        /// holds exactly one chunk.
        /// </summary>
        private int m_iChunkSize;
        /// <summary>
        /// Sum of the used counts of all chunks in the list.
        /// </summary>
        private int m_iTotalUsedRecord;
        private int m_iFirstChunkSize;
        private int m_iSecondChunkSize;

        private gtLinkedList m_pChunkList;
        private gtDBChunk m_pActiveChunk;
        /// <summary>
        /// With m_iActiveRecordIndex and m_iLastIndex, the active chunk starts at global index
        /// m_iLastIndex - m_iActiveRecordIndex.
        /// </summary>
        private int m_iActiveChunkIndex;
        private int m_iActiveRecordIndex;
        private int m_iLastIndex;

        public gtDBManager(int record_size, int first_chunk_size, int second_chunk_size, int chunk_size)
        {
            // If creating the list throws, the flag stays false and the finally block calls
            // DestroyObject.
            bool flag = false;
            try
            {
                m_pChunkList = new gtLinkedList();
                m_iRecordSize = record_size;
                m_iFirstChunkSize = first_chunk_size;
                m_iSecondChunkSize = second_chunk_size;
                m_iChunkSize = chunk_size;
                m_iTotalUsedRecord = 0;
                m_iActiveRecordIndex = 0;
                m_iLastIndex = 0;
                m_pActiveChunk = null;
                flag = true;
            }
            finally
            {
                if (!flag)
                {
                    DestroyObject();
                }
            }
        }
			
		/// <summary>
		/// Leaves the first and second chunk sizes, and the active chunk index, at 0.
		/// </summary>
		public gtDBManager(int record_size, int chunk_size)
		{
			bool flag = false;
			try
			{
				m_pChunkList = new gtLinkedList();
				m_iRecordSize = record_size;
				m_iChunkSize = chunk_size;
				m_iTotalUsedRecord = 0;
				m_iActiveRecordIndex = 0;
				m_iLastIndex = 0;
				m_pActiveChunk = null;
				flag = true;
			}
			finally
			{
				if (!flag)
				{
					DestroyObject();
				}
			}
		}

        /// <summary>
        /// Copies every chunk in list order, summing their used counts, and rebuilds the cursor on
        /// the copy of the chunk at the source's active chunk index.
        /// </summary>
        public gtDBManager Copy()
        {
            if (m_err_num != 0)
            {
                m_clear_err0();
            }
            gtDBChunk val;
            gtDBChunk val2 = null;
            gtDBManager val3 = new gtDBManager(m_iRecordSize, m_iChunkSize);
            gtDBChunk val4 = null;

            int i = 0;
            val4 = (gtDBChunk)m_pChunkList.First();
            if (val4 != null)
            {
                do
                {
                    val = val4.Copy();
                    val3.m_pChunkList.Insert(val, -1, false);
                    val3.m_iTotalUsedRecord = (checked(val.GetUsedCount() + val3.m_iTotalUsedRecord));
                    // An extra reference keeps the matching copy alive through the releases below
                    // until it is handed to m_set_active_chunk.
                    if (m_iActiveChunkIndex == i)
                    {
                        if (val != null)
                        {
                            val.AddReference();
                        }
                        if (val2 != null && !Environment.HasShutdownStarted && val2.ReleaseObject() == 0)
                        {
                            val2.DestroyDBChunk();
                        }
                        val2 = val;
                    }
                    i = checked(i + 1);
                    // Drops this loop's reference to the new copy and then to the source chunk
                    // returned by the list.
                    if (val != null && !Environment.HasShutdownStarted && val.ReleaseObject() == 0)
                    {
                        val.DestroyDBChunk();
                    }
                    if (val4 != null && !Environment.HasShutdownStarted && val4.ReleaseObject() == 0)
                    {
                        val4.DestroyDBChunk();
                    }
                    val4 = (gtDBChunk)m_pChunkList.Next();
                }
                while (val4 != null);
            }
            if (val2 != null)
            {
                val3.m_set_active_chunk(m_iActiveChunkIndex, val2, m_iActiveRecordIndex);
                if (!Environment.HasShutdownStarted && val2.ReleaseObject() == 0)
                {
                    val2.DestroyDBChunk();
                }
            }
            val3.m_iLastIndex = m_iLastIndex;
            return val3;
        }

        /// <summary>
        /// Cursor fields are not reset here; only the list and the total record count are.
        /// </summary>
        public override void Close()
        {
            if (m_err_num != 0)
            {
                m_clear_err0();
            }
            if (m_pChunkList != null && !Environment.HasShutdownStarted && m_pChunkList.ReleaseObject() == 0)
            {
                gtLinkedList val = m_pChunkList;
                if (val != null)
                {
                    val.DestroyObject();
                }
            }
            m_pChunkList = null;
            m_pChunkList = new gtLinkedList();
            m_iTotalUsedRecord = 0;
        }

        public unsafe void InsertRecord(int index)
        {
            InsertRecord(index, null);
        }

        public int GetRecordCount()
        {
            if (m_err_num != 0)
            {
                m_clear_err0();
            }
            return m_iTotalUsedRecord;
        }

        private void m_set_active_chunk(int iChunkIndex, gtDBChunk pDBChunk, int iRecordIndex)
        {
            // The new chunk gets its reference before the old one is released, so passing the
            // chunk that is already active cannot drop its count to zero and destroy it.
            m_iActiveRecordIndex = iRecordIndex;
            m_iActiveChunkIndex = iChunkIndex;
            if (pDBChunk != null)
            {
                pDBChunk.AddReference();
            }
            if (m_pActiveChunk != null && !Environment.HasShutdownStarted && m_pActiveChunk.ReleaseObject() == 0)
            {
                gtDBChunk val = m_pActiveChunk;
                if (val != null)
                {
                    val.DestroyDBChunk();
                }
            }
            m_pActiveChunk = pDBChunk;
        }

        private void m_add_chunk(gtDBChunk pDBChunk)
        {
            m_pChunkList.Insert(pDBChunk, -1, false);
            m_iTotalUsedRecord = (checked(pDBChunk.GetUsedCount() + m_iTotalUsedRecord));
        }

        /// <summary>
        /// Moves the cursor to global index and returns whether it found a position: first inside
        /// the active chunk, then the ends of the sequence, then the neighbouring chunks, then a
        /// scan from the first chunk.
        /// </summary>
        private bool m_find_chunk(int index)
        {
            gtDBChunk val = null;
            int num = 0;
            int num2;
            int index2;
            int num3;
            int iLastIndex;
            int iActiveRecordIndex;
            int num4;
            int num5;
            int num6;
            bool result = false;
            checked
            {
                num2 = -1;
                iLastIndex = m_iLastIndex;
                if (index == iLastIndex && m_pActiveChunk != null)
                {
                    return true;
                }
                // index2 is the global index of the active chunk's first record and num3 of its
                // last used one: last 10, record 3 and 5 used give 7 through 11.
                index2 = iLastIndex - m_iActiveRecordIndex;
                iLastIndex = m_iLastIndex;
                num3 = iLastIndex - m_iActiveRecordIndex + m_pActiveChunk.GetUsedCount() - 1;
                if (index >= index2 && index <= num3)
                {
                    if (index > iLastIndex)
                    {
                        // With last 10 and record 3, index 9 gives record 9 - 10 + 3 = 2.
                        iActiveRecordIndex = index - iLastIndex + m_iActiveRecordIndex;
                        m_iActiveRecordIndex = iActiveRecordIndex;
                    }
                    else
                    {
                        if (index < iLastIndex)
                        {
                            iActiveRecordIndex = index - iLastIndex + m_iActiveRecordIndex;
                            m_iActiveRecordIndex = iActiveRecordIndex;
                        }
                    }
                    m_iLastIndex = index;
                    return true;
                }
                if (index == 0)
                {
                    val = (gtDBChunk)m_pChunkList.First();
                    if (val == null)
                    {
                        return false;
                    }
                    m_set_active_chunk(0, val, 0);
                    m_iLastIndex = 0;
                    if (!Environment.HasShutdownStarted && val.ReleaseObject() == 0)
                    {
                        val.DestroyDBChunk();
                    }
                    return true;
                }
                // The position one past the last record maps to the last chunk with a record index
                // equal to its used count, the append position.
                if (index == m_iTotalUsedRecord)
                {
                    val = (gtDBChunk)m_pChunkList.Last();
                    if (val == null)
                    {
                        return false;
                    }
                    int usedCount = val.GetUsedCount();
                    int num7 = m_pChunkList.Count() - 1;
                    m_set_active_chunk(num7, val, usedCount);
                    if (!Environment.HasShutdownStarted && val.ReleaseObject() == 0)
                    {
                        val.DestroyDBChunk();
                    }
                    m_iLastIndex = index;
                    return true;
                }
                if (index > num3)
                {
                    // List positions run one above chunk indexes, so the next chunk is at the
                    // active index plus two.
                    val = (gtDBChunk)m_pChunkList.GetByIndex(m_iActiveChunkIndex + 1 + 1);
                    if (val != null)
                    {
                        num6 = val.GetUsedCount();
                        num3 = num6 + num3 + 1;
                        if (index <= num3)
                        {
                            // With the active chunk ending at 11 and 4 records next, num3 becomes
                            // 16 and index 14 gives record 14 + 4 - 16 = 2.
                            num5 = index + (num6 - num3);
                            m_iActiveRecordIndex = num5;
                            m_set_active_chunk(checked(m_iActiveChunkIndex + 1), val, num5);
                            m_iLastIndex = index;
                            if (!Environment.HasShutdownStarted && val.ReleaseObject() == 0)
                            {
                                val.DestroyDBChunk();
                            }
                            return true;
                        }
                        if (!Environment.HasShutdownStarted && val.ReleaseObject() == 0)
                        {
                            val.DestroyDBChunk();
                        }
                    }
                }
                if (index < index2)
                {
                    // Under the same offset, the active chunk index itself is the position of the
                    // previous chunk.
                    val = (gtDBChunk)m_pChunkList.GetByIndex(m_iActiveChunkIndex);
                    if (val != null)
                    {
                        // index2 becomes that chunk's first global index: a start of 7 and 5 used
                        // give 2, so index 4 maps to record 2.
                        index2 -= val.GetUsedCount();
                        if (index >= index2)
                        {
                            num4 = index - index2;
                            m_iActiveRecordIndex = num4;
                            m_set_active_chunk(checked(m_iActiveChunkIndex - 1), val, num4);
                            m_iLastIndex = index;
                            if (!Environment.HasShutdownStarted && val.ReleaseObject() == 0)
                            {
                                val.DestroyDBChunk();
                            }
                            return true;
                        }
                        if (!Environment.HasShutdownStarted && val.ReleaseObject() == 0)
                        {
                            val.DestroyDBChunk();
                        }
                    }
                }
                // The scan gives up and returns false when index is not below the sum of all used
                // counts.
                val = (gtDBChunk)m_pChunkList.First();
                if (val != null)
                {
                    int num7, num8;
                    while (true)
                    {
                        num2++;
                        num7 = val.GetUsedCount();
                        num = num7 + num;
                        if (index < num)
                        {
                            break;
                        }
                        if (!Environment.HasShutdownStarted && val.ReleaseObject() == 0)
                        {
                            val.DestroyDBChunk();
                        }
                        val = (gtDBChunk)m_pChunkList.Next();
                        if (val == null)
                        {
                            return result;
                        }
                    }
                    result = true;
                    // With used counts 5 and 4, index 7 stops at the second chunk with num 9,
                    // giving record 4 - 9 + 7 = 2.
                    num8 = num7 - num + index;
                    m_set_active_chunk(num2, val, num8);
                    m_iLastIndex = index;
                    if (!Environment.HasShutdownStarted && val.ReleaseObject() == 0)
                    {
                        val.DestroyDBChunk();
                    }
                }
                return result;
            }
        }

        /// <summary>
        /// Inserts at recordindex when the chunk has room; otherwise a new chunk goes in right
        /// after it.
        /// </summary>
        private unsafe void m_do_insert(gtDBChunk pDBChunk, int chunkindex, int recordindex, void* data)
        {
            if (pDBChunk.GetFreeCount() > 0)
            {
                pDBChunk.InsertRecord(recordindex, data);
                return;
            }
            gtDBChunk val;
            if (m_pChunkList.Count() == 1)
            {
                val = new gtDBChunk(m_iRecordSize, m_iSecondChunkSize);
            }
            else
            {
                val = new gtDBChunk(m_iRecordSize, m_iChunkSize);
            }
            // If the new chunk reports an error, it is released and no record is inserted.
            if (m_copy_err(val) != 0)
            {
                if (val != null && !Environment.HasShutdownStarted && val.ReleaseObject() == 0)
                {
                    val.DestroyDBChunk();
                }
                return;
            }
            // Position chunkindex + 2 places the new chunk directly after the full one.
            m_pChunkList.Insert(val, chunkindex + 1 + 1, false);
            checked
            {
                // A full chunk with the record position at its end takes the record as the
                // first record of the new chunk, so no records are moved.
                if (recordindex == pDBChunk.GetTotalCount())
                {
                    val.InsertRecord(0, data);
                    m_set_active_chunk(chunkindex + 1, val, 0);
                    if (val != null && !Environment.HasShutdownStarted && val.ReleaseObject() == 0)
                    {
                        val.DestroyDBChunk();
                    }
                }
                else
                {
                    // m_split leaves the cursor on whichever half holds the active record index,
                    // and the record goes in there.
                    m_split(pDBChunk, val, m_iActiveRecordIndex);
                    if (val != null && !Environment.HasShutdownStarted && val.ReleaseObject() == 0)
                    {
                        val.DestroyDBChunk();
                    }
                    m_pActiveChunk.InsertRecord(m_iActiveRecordIndex, data);
                }
            }
        }

        /// <summary>
        /// Called on a full chunk, so its total count is also its used count.
        /// </summary>
        private unsafe void m_split(gtDBChunk pDBFromChunk, gtDBChunk pDBToChunk, int index)
        {
            int totalCount = pDBFromChunk.GetTotalCount();
            checked
            {
                // The first half keeps the lower half rounded down: a total of 7 keeps records 0
                // to 2 and copies 3 to 6 into the new chunk from its record 0.
                int num = (totalCount - totalCount % 2) / 2;
                int num2 = num;
                int num3 = pDBFromChunk.GetTotalCount() - 1;
                void* data = Module1.@new((uint)m_iRecordSize);
                int num4 = 0;
                if (num < pDBFromChunk.GetTotalCount())
                {
                    do
                    {
                        pDBFromChunk.GetRecord(num2, data);
                        pDBToChunk.InsertRecord(num4, data);
                        num4++;
                        num2++;
                    }
                    while (num2 < pDBFromChunk.GetTotalCount());
                }
                if (data != null)
                {
                    Module1.delete(data);
                }
                if (num <= num3)
                {
                    do
                    {
                        // Deleting from the end backward keeps the indexes of the records still to
                        // delete unchanged.
                        pDBFromChunk.DeleteRecord(num3);
                        num3--;
                    }
                    while (num3 >= num);
                }
                // An index equal to the split point stays in the first chunk at its new end; with
                // 7 records, index 5 moves to record 2 of the new chunk.
                if (index <= num)
                {
                    m_set_active_chunk(m_iActiveChunkIndex, pDBFromChunk, index);
                }
                else
                {
                    m_set_active_chunk(m_iActiveChunkIndex + 1, pDBToChunk, index - num);
                }
            }
        }

        private void m_set_last_index(int iLastIndex)
        {
            // Changes the global index without moving the active chunk or record index.
            m_iLastIndex = iLastIndex;
        }

        public void DestroyDBManager()
        {
            // Finalization is suppressed first so the collector does not run the finalizer again
            // after this explicit call.
            GC.SuppressFinalize(this);
            GetType().GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
        }
    }
}
