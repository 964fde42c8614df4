using System;

namespace GpsShapeNET
{
    /// <summary>
    /// Record access by global index over the chunk list.
    /// </summary>
    internal partial class gtDBManager
    {
        /// <summary>
        /// Inserts a record before index; -1 (or the record count) appends. The first chunk is
        /// made on the first insert.
        /// </summary>
        public unsafe void InsertRecord(int index, void* data)
        {
            if (m_err_num != 0)
            {
                m_clear_err0();
            }
            if (m_pChunkList.Count() == 0)
            {
                gtDBChunk first = new gtDBChunk(m_iRecordSize, m_iFirstChunkSize > 0 ? m_iFirstChunkSize : m_iChunkSize);
                m_add_chunk(first);
                m_set_active_chunk(0, first, 0);
                m_iLastIndex = 0;
                if (!Environment.HasShutdownStarted && first.ReleaseObject() == 0)
                {
                    first.DestroyDBChunk();
                }
            }
            if (index < 0 || index > m_iTotalUsedRecord)
            {
                index = m_iTotalUsedRecord;
            }
            if (m_find_chunk(index))
            {
                m_do_insert(m_pActiveChunk, m_iActiveChunkIndex, m_iActiveRecordIndex, data);
                if (m_err_num == 0)
                {
                    m_iTotalUsedRecord++;
                    m_iLastIndex = index;
                }
            }
        }

        public unsafe void GetRecord(int index, void* data)
        {
            if (m_select(index))
            {
                m_pActiveChunk.GetRecord(m_iActiveRecordIndex, data);
            }
        }

        public unsafe void SetRecord(int index, void* data)
        {
            if (m_select(index))
            {
                m_pActiveChunk.SetRecord(m_iActiveRecordIndex, data);
            }
        }

        /// <summary>
        /// Removes the record; a chunk left empty is dropped, unless it is the only one.
        /// </summary>
        public void DeleteRecord(int index)
        {
            if (!m_select(index))
            {
                return;
            }
            m_pActiveChunk.DeleteRecord(m_iActiveRecordIndex);
            m_iTotalUsedRecord--;
            if (m_pActiveChunk.GetUsedCount() == 0 && m_pChunkList.Count() > 1)
            {
                m_pChunkList.Remove(m_pActiveChunk);
            }
            if (m_pActiveChunk.GetUsedCount() <= m_iActiveRecordIndex)
            {
                // The position no longer holds a record of this chunk: start again at the first.
                gtDBChunk first = (gtDBChunk)m_pChunkList.First();
                m_set_active_chunk(0, first, 0);
                m_iLastIndex = 0;
                if (!Environment.HasShutdownStarted && first.ReleaseObject() == 0)
                {
                    first.DestroyDBChunk();
                }
            }
        }

        private bool m_select(int index)
        {
            if (m_err_num != 0)
            {
                m_clear_err0();
            }
            if (index < 0 || index >= m_iTotalUsedRecord || !m_find_chunk(index))
            {
                m_set_err(GT_ERR_INDEX, "record index out of range");
                return false;
            }
            return true;
        }
    }
}
