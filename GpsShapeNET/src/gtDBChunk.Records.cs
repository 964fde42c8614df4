/*
 * Keeps fixed-size records packed in order in one unmanaged block, allocated by the constructor
 * and freed in Finalize. InsertRecord and DeleteRecord shift the later records with overlapping
 * copies, and SetRecord fills the slot an insert opens. Index errors are recorded with m_set_err
 * rather than thrown, after any earlier error is cleared.
 */
using System;

namespace GpsShapeNET
{
    /// <summary>
    /// Records of m_iRecordSize bytes kept in order in one block of m_iChunkSize records.
    /// </summary>
    internal partial class gtDBChunk
    {
        public unsafe gtDBChunk(int record_size, int chunk_size)
        {
            bool flag = false;
            try
            {
                m_iRecordSize = record_size;
                m_iChunkSize = chunk_size;
                m_iUsedRecords = 0;
                // Rounded up to whole 4-byte words, which Copy moves.
                m_pChunk = (byte*)Module1.@new((uint)((record_size * chunk_size + 3) & ~3));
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
        /// Inserts a record before chunk_index (at the end when chunk_index is the used count),
        /// moving the later records up; a null record is inserted as zeros.
        /// </summary>
        public unsafe void InsertRecord(int chunk_index, void* data)
        {
            if (m_err_num != 0)
            {
                m_clear_err0();
            }
            // A full chunk refuses every insert. For example, with a chunk size of 10 and 10
            // records used, nothing is inserted, and the index error is set.
            if (m_iUsedRecords >= m_iChunkSize || chunk_index < 0 || chunk_index > m_iUsedRecords)
            {
                m_set_err(GT_ERR_INDEX, "record index out of range");
                return;
            }
            byte* at = m_pChunk + chunk_index * m_iRecordSize;
            // Buffer.MemoryCopy allows the two ranges to overlap. For example, with 3 records of 4
            // bytes, inserting at 1 moves 8 bytes from offset 4 to offset 8.
            Buffer.MemoryCopy(at, at + m_iRecordSize, (m_iUsedRecords - chunk_index) * m_iRecordSize, (m_iUsedRecords - chunk_index) * m_iRecordSize);
            // The count goes up before SetRecord runs, because its index check rejects an index
            // equal to the old count, which is the append position.
            m_iUsedRecords++;
            SetRecord(chunk_index, data);
        }

        public unsafe void GetRecord(int chunk_index, void* data)
        {
            if (m_check_index(chunk_index))
            {
                Buffer.MemoryCopy(m_pChunk + chunk_index * m_iRecordSize, data, m_iRecordSize, m_iRecordSize);
            }
        }

        public unsafe void SetRecord(int chunk_index, void* data)
        {
            if (m_check_index(chunk_index))
            {
                byte* at = m_pChunk + chunk_index * m_iRecordSize;
                for (int i = 0; i < m_iRecordSize; i++)
                {
                    // Copies byte by byte; a null data pointer writes zeros.
                    at[i] = data != null ? ((byte*)data)[i] : (byte)0;
                }
            }
        }

        /// <summary>
        /// Removes the record, moving the later records down.
        /// </summary>
        public unsafe void DeleteRecord(int chunk_index)
        {
            if (m_check_index(chunk_index))
            {
                byte* at = m_pChunk + chunk_index * m_iRecordSize;
                // Deleting the last used record gives a size of 0, so nothing is moved.
                int size = (m_iUsedRecords - chunk_index - 1) * m_iRecordSize;
                Buffer.MemoryCopy(at + m_iRecordSize, at, size, size);
                m_iUsedRecords--;
            }
        }

        private bool m_check_index(int chunk_index)
        {
            if (m_err_num != 0)
            {
                m_clear_err0();
            }
            // Valid indexes run from 0 to used count minus 1.
            if (chunk_index < 0 || chunk_index >= m_iUsedRecords)
            {
                m_set_err(GT_ERR_INDEX, "record index out of range");
                return false;
            }
            return true;
        }

        protected override unsafe void Finalize()
        {
            if (m_pChunk != null)
            {
                Module1.delete(m_pChunk);
                // Setting the pointer to null stops a later Finalize call from freeing the block a
                // second time.
                m_pChunk = null;
            }
            base.Finalize();
        }
    }
}
