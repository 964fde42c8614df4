/*
 * Holds one table row as a list of field objects plus a header that supplies the column names.
 * Fields are appended and read back by 0-based index. A lookup that misses sets GT_ERR_INDEX and
 * returns null. GetHeader hands out an added reference. GetColumnNameByIndex gives back the column
 * reference it fetched once the name is read.
 */
using System;
using System.Reflection;
using GpsToolsNET;

namespace GpsShapeNET
{
	internal class gtDbfDataRecord : gtObject
	{
		private gtLinkedList m_llFields;
		private gtDbfHeader m_dataHeader;

		public gtDbfDataRecord()
		{
			bool func = false;
			try
			{
				m_llFields = null;
				m_dataHeader = null;
				func = true;
			}
			finally
			{
				if(func == false) {DestroyObject();}
			}
		}

		public int GetCount()
		{
			int iCount = 0;
			gtLinkedList fields = m_llFields;
			if(fields != null)
			{
				iCount = fields.Count();
			}
			return (iCount);
		}
		/// <summary>
		/// Appends a field; the header gives the columns' names.
		/// </summary>
		public void AddField(gtDbfDataField field)
		{
			// The list is only created with the first field, so a record with no fields reports a
			// count of 0.
			if(m_llFields == null) m_llFields = new gtLinkedList();
			m_llFields.Insert(field, -1, false);
		}

		public void SetHeader(gtDbfHeader header)
		{
			if(header != null) header.AddReference();
			m_dataHeader = header;
		}

		public gtDbfHeader GetHeader()
		{
			if(m_dataHeader != null) m_dataHeader.AddReference();
			return m_dataHeader;
		}

		/// <summary>
		/// The field at the 0-based index, with an added reference; an index out of range is an
		/// error.
		/// </summary>
		public gtDbfDataField GetFieldByIndex(int index)
		{
			if(m_err_num != 0) m_clear_err0();
			if(index < 0 || index >= GetCount())
			{
				m_set_err(GT_ERR_INDEX, "Field index out of range");
				return null;
			}
			// The underlying list counts from 1, so the checked 0-based index is shifted up by
			// one.
			return (gtDbfDataField)m_llFields.GetByIndex(index + 1);
		}

		public gtString GetColumnNameByIndex(int index)
		{
			if(m_err_num != 0) m_clear_err0();
			gtDbfDataColumn column = m_dataHeader != null ? m_dataHeader.GetColumnByIndex(index) : null;
			if(column == null)
			{
				m_set_err(GT_ERR_INDEX, "Column index out of range");
				return null;
			}
			gtString name = column.GetName();
			// During runtime shutdown the release is skipped; otherwise the column is destroyed
			// when this was its last reference.
			if(!System.Environment.HasShutdownStarted && column.ReleaseObject() == 0) column.DestroyDataColumn();
			return name;
		}

		public void Destroy()
		{
			GC.SuppressFinalize(this);
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
		}
	}
}
