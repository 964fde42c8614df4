/*
 * Holds a fixed number of equal-size records in one block of unmanaged memory, with a count of how
 * many of those slots are in use. Copy duplicates the whole block, unused slots included, into a
 * new chunk of the same shape, and the one-argument InsertRecord builds a zeroed record and passes
 * it to the two-argument overload. Each public method first calls m_clear_err0 when m_err_num is
 * nonzero.
 */
using System;
using System.Reflection;

namespace GpsShapeNET
{
    /// <summary>
    /// This class is used to provide manipulation for Database chunk.
    /// </summary>
    internal partial class gtDBChunk :
        gtObject
    {

        /// <summary>
        /// Bytes per record.
        /// </summary>
        private int m_iRecordSize;
        /// <summary>
        /// Number of record slots; GetFreeCount subtracts the used count from it.
        /// </summary>
        private int m_iChunkSize;
        private int m_iUsedRecords;
        /// <summary>
        /// Copy treats this block as m_iRecordSize times m_iChunkSize bytes.
        /// </summary>
        private unsafe byte* m_pChunk;

        public unsafe gtDBChunk Copy()
        {
            if (m_err_num != 0)
            {
                m_clear_err0();
            }
            gtDBChunk val = new gtDBChunk(m_iRecordSize, m_iChunkSize);
            uint val2;
            int* ptr;
            int* ptr2;
            int num = (checked(m_iRecordSize)) * m_iChunkSize;
            ptr = (int*)val.m_pChunk;
            ptr2 = (int*)m_pChunk;
            if (0 < num)
            {
                // Rounds the byte count up to whole 4-byte words: 10 bytes gives ((9 >> 2) + 1) =
                // 3 words.
                val2 = (uint)(unchecked(((num - 1) >> 2) + 1));
                do
                {
                    *ptr = *ptr2;
                    ptr = (ptr + 1);
                    ptr2 = (ptr2 + 1);
                    val2--;
                }
                while (val2 > 0);
            }
            int iUsedRecords = m_iUsedRecords;
            if (val.m_err_num != 0)
            {
                val.m_clear_err0();
            }
            // The used count is set only after the new chunk's pending error is cleared, so the
            // copy reports the same used count as the source.
            val.m_iUsedRecords = iUsedRecords;
            return val;
        }

        public int GetUsedCount()
        {
            if (m_err_num != 0)
            {
                m_clear_err0();
            }
            return m_iUsedRecords;
        }

        public int GetFreeCount()
        {
            // Computed in checked arithmetic before the error check, so an overflow throws
            // OverflowException.
            int result = (checked(m_iChunkSize - m_iUsedRecords));
            if (m_err_num != 0)
            {
                m_clear_err0();
            }
            return result;
        }

        public int GetTotalCount()
        {
            if (m_err_num != 0)
            {
                m_clear_err0();
            }
            return m_iChunkSize;
        }

        public unsafe void InsertRecord(int chunk_index)
        {
            if (m_err_num != 0)
            {
                m_clear_err0();
            }
            byte* src = (byte*)Module1.@new((uint)((m_iRecordSize + 3) & ~3));
            int num;
            int* ptr;
            ptr = (int*)src;
            num = 0;
            // Zeroes in 4-byte steps, so a record size not divisible by 4 writes past it up to the
            // next multiple, which the allocation above covers; a size of 6 writes 8 bytes.
            if (0 < m_iRecordSize)
            {
                do
                {
                    *ptr = 0;
                    ptr = (ptr + 1);
                    num = num + 4;
                }
                while (num < m_iRecordSize);
            }
            // The temporary record is freed once the overload returns.
            InsertRecord(chunk_index, src);
            if (src != null)
            {
                Module1.delete(src);
            }
        }

        private void m_set_used_count(int iUsedCount)
        {
            if (m_err_num != 0)
            {
                m_clear_err0();
            }
            // Changes only the count; record bytes are left as they are.
            m_iUsedRecords = iUsedCount;
        }

        public void DestroyDBChunk()
        {
            // Finalization is suppressed first so the collector does not run the finalizer again
            // after it is invoked here through reflection.
            GC.SuppressFinalize(this);
            GetType().GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
        }
    }
}
