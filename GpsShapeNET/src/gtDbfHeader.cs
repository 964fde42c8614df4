/*
 * Stores a table header's counts and lengths alongside an ordered list of column descriptors.
 * Columns are appended through AddColumn and read back by 0-based index. The column count is a
 * separate field set by SetColumnCount and is not derived from the list. Each accessor resets a
 * pending error through m_clear_err0 before acting.
 */
using System;
namespace GpsShapeNET
{
	internal class gtDbfHeader : gtObject
	{
		private gtVersion m_version;
		private gtLinkedList m_columns;
		private int m_iRecordLength;
		private int m_iHeaderLength;
		private int m_iColumnCount;
		private int m_iRecordCount;
		public gtDbfHeader()
		{
			bool constructed = false;
			try
			{
				m_version = null;
				m_columns = null;
				// Lengths and counts start at 0 and change only through their setters.
				m_iRecordLength = 0;
				m_iHeaderLength = 0;
				m_iColumnCount = 0;
				m_iRecordCount = 0;
				constructed = true;
			}
			finally { if (!constructed) this.DestroyObject(); }
		}
		public gtVersion GetVersion()
		{
			if (m_err_num != 0) m_clear_err0();
			m_version?.AddReference();
			return m_version;
		}
		public int GetColumnCount()
		{
			if (m_err_num != 0) m_clear_err0();
			return m_iColumnCount;
		}
		public int GetRecordLength()
		{
			if (m_err_num != 0) m_clear_err0();
			return m_iRecordLength;
		}
		public void SetRecordLength(int length)
		{
			if (m_err_num != 0) m_clear_err0();
			m_iRecordLength = length;
		}
		public int GetHeaderLength()
		{
			if (m_err_num != 0) m_clear_err0();
			return m_iHeaderLength;
		}
		public void SetColumnCount(int count)
		{
			if (m_err_num != 0) m_clear_err0();
			m_iColumnCount = count;
		}
		public void SetRecordCount(int records)
		{
			if (m_err_num != 0) m_clear_err0();
			m_iRecordCount = records;
		}
		public void SetHeaderLength(int length)
		{
			if (m_err_num != 0) m_clear_err0();
			m_iHeaderLength = length;
		}
		public void AddColumn(gtDbfDataColumn column)
		{
			if (m_err_num != 0) m_clear_err0();
			// The list is created on the first AddColumn, so GetColumnByIndex returns null until a
			// column has been added.
			if (m_columns == null)
			{
				m_columns = new gtLinkedList();
			}
			m_columns.Insert(column, -1, false);
		}
		/// <summary>
		/// The column at the 0-based index, with an added reference, or null.
		/// </summary>
		public gtDbfDataColumn GetColumnByIndex(int index)
		{
			if (m_err_num != 0) m_clear_err0();
			// The list counts from 1, so index 0 maps to its first entry.
			return m_columns != null ? (gtDbfDataColumn)m_columns.GetByIndex(index + 1) : null;
		}
		public int GetRecordCount()
		{
			if (m_err_num != 0) m_clear_err0();
			return m_iRecordCount;
		}
		public gtDateTime GetLastUpdate()
		{
			if (m_err_num != 0) m_clear_err0();
			return null;
		}
		public void SetLastUpdate(gtDateTime date)
		{
			if (m_err_num != 0) m_clear_err0();
		}

        public void DestroyHeader() 
        {
            System.GC.SuppressFinalize(this);
            Finalize();
        } 

    }
}
