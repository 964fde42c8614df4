using System;

namespace GpsViewNET;

internal class gtDbfDataRecord : gtObject
{
	private GpsShapeNET.DataRecord m_netDataRecord;


	/// This is gtDbfDataRecord() constructor.
	/// @ingroup CoreModule
	///
	/// Intitializes data members.
	public gtDbfDataRecord(GpsShapeNET.DataRecord record)
	{
		try
		{
			m_netDataRecord = record;
		}
		catch
		{
			base.delete();
			throw;
		}
	}


	/// This function gets number of fields in a record.
	/// @ingroup CoreModule
	///
	/// @return Returns a number of fields.
	public int GetCount()
	{
		try
		{
			return m_netDataRecord.Count;
		}
		catch (Exception x)
		{
			m_to_gt_err(x);
			return 0;
		}
	}


	/// This function gets a data record field by index.
	/// @ingroup CoreModule
	///
	/// @return Returns a gtDbfDataField.
	public gtDbfDataField GetFieldByIndex(int index)
	{
		try
		{
			GpsShapeNET.DataField cs_field = m_netDataRecord.GetFieldByIndex(index);
			gtDbfDataField field;
			if (cs_field != null)
			{
				field = new gtDbfDataField(cs_field);
			}
			else
			{
				field = null;
			}

			return field;
		}
		catch (Exception x)
		{
			m_to_gt_err(x);
			return null;
		}
	}


	public gtString GetColumnNameByIndex(int index)
	{
		try
		{
			string ss = m_netDataRecord.GetColumnNameByIndex(index);
			gtString s;
			if (ss != null)
			{
				s = new gtString(ss);
			}
			else
			{
				s = null;
			}
			return s;
		}
		catch (Exception x)
		{
			m_to_gt_err(x);
			return null;
		}
	}


	/// This function returns a data record on the base of internal .NET object.
	/// @ingroup CoreModule
	///
	/// @return Returns a gtDataRecord pinter.
	internal GpsShapeNET.DataRecord GetDataRecordNET()
	{
		return m_netDataRecord;
	}

	// ========================= PRIVATE =========================

	/// This function copies status message string from the internal object.
	/// 
	/// @param ex SystemException class.
	/// @return void
	unsafe private void m_to_gt_err(Exception ex)
	{
		gtString msg = new gtString(ex.Message);
		m_set_err(10005, msg.CharString());
	}


	public void delete()
	{
		System.GC.SuppressFinalize(this);
		this.Finalize();
	}
}
