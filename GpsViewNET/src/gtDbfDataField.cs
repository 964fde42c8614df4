using System;

namespace GpsViewNET;

internal class gtDbfDataField : gtObject
{
	private GpsShapeNET.DataField m_pDataFieldNET;


	/// This is gtDbfField() constructor.
	/// @ingroup CoreModule
	///
	/// Intitializes protected data members.
	public gtDbfDataField(GpsShapeNET.DataField pDataFieldNet)
	{
		try
		{
			m_pDataFieldNET = pDataFieldNet;
		}
		catch
		{
			base.delete();
			throw;
		}
	}


	/// This function gets a dbf record data field data-type.
	/// @ingroup CoreModule
	///
	/// @return Returns the field type.
	public int GetFieldType()
	{
		if (0 != m_err_num)
		{
			m_clear_err0();
		}
		try
		{
			return ((int)(m_pDataFieldNET.FieldType));
		}
		catch (Exception x)
		{
			m_to_gt_err(x);
			return 0;
		}
	}


	/// This function gets a dbf record data field string value.
	/// @ingroup CoreModule
	///
	/// @return Returns a gtString.
	public gtString GetStrField()
	{
		if (0 != m_err_num)
		{
			m_clear_err0();
		}
		try
		{
			string ss = m_pDataFieldNET.StringField;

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


	public void SetStrField(gtString text)
	{
		if (0 != m_err_num)
		{
			m_clear_err0();
		}
		try
		{
			m_pDataFieldNET.StringField = text.NETGetString();
		}
		catch (Exception x)
		{
			m_to_gt_err(x);
		}
	}


	public double GetNumberField()
	{
		if (0 != m_err_num)
		{
			m_clear_err0();
		}
		try
		{
			return m_pDataFieldNET.NumberField;
		}
		catch (Exception x)
		{
			m_to_gt_err(x);
			return 0;
		}
	}


	public void SetNumberField(double number)
	{
		if (0 != m_err_num)
		{
			m_clear_err0();
		}
		try
		{
			m_pDataFieldNET.NumberField = number;
		}
		catch (Exception x)
		{
			m_to_gt_err(x);
		}
	}


	public int GetLogicalField()
	{
		if (0 != m_err_num)
		{
			m_clear_err0();
		}
		int type = 0;
		try
		{
			type = (int)m_pDataFieldNET.LogicalField;
		}
		catch (Exception x)
		{
			m_to_gt_err(x);
		}

		return type;
	}


	public void SetLogicalField(int type)
	{
		if (0 != m_err_num)
		{
			m_clear_err0();
		}
		try
		{
			m_pDataFieldNET.LogicalField = (GpsShapeNET.LogicalValue)type;
		}
		catch (Exception x)
		{
			m_to_gt_err(x);
		}
	}


	public gtDateTime GetDateField()
	{
		if (0 != m_err_num)
		{
			m_clear_err0();
		}
		gtDateTime date = null;
		try
		{
			date = new gtDateTime(m_pDataFieldNET.DateField);
		}
		catch (Exception x)
		{
			m_to_gt_err(x);
		}

		return date;
	}


	public void SetDateField(gtDateTime date)
	{
		if (0 != m_err_num)
		{
			m_clear_err0();
		}
		try
		{
			DateTime __date;
			if (date != null)
			{
				__date = date.GetDateTimeNET();
			}
			else
			{
				__date = new System.DateTime(0);
			}

			m_pDataFieldNET.DateField = __date;
		}
		catch (Exception x)
		{
			m_to_gt_err(x);
		}
	}


	/// This function returns a data field on the base of internal .NET object.
	/// @ingroup CoreModule
	///
	/// @return Returns a gtDataField pinter.
	internal GpsShapeNET.DataField GetDataFieldNet()
	{
		return m_pDataFieldNET;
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
