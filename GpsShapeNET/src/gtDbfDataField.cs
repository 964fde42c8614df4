/*
 * Stores one attribute value in one of four typed slots, and the type code tells readers which
 * slot is current. Every accessor first clears any pending gtObject error. String and date values
 * are reference counted: the field adds a reference when it stores one and again when it hands one
 * out.
 */
using System;
using System.Reflection;
using GpsToolsNET;

namespace GpsShapeNET
{
	/// <summary>
	/// Holds one attribute value; the setters also record the field type, 1 for string, 2 for
	/// number, 3 for logical and 4 for date.
	/// </summary>
	internal class gtDbfDataField : gtObject
	{
		private gtString m_strField;
		private double m_dField;
		/// <summary>
		/// Holds the logical value itself as an int, not a type code.
		/// </summary>
		private int m_logicalType;

		private gtDateTime m_dtField;
		/// <summary>
		/// Stays 0 until a setter runs, so 0 means no value has been stored.
		/// </summary>
		private int m_gtDbfFieldType;
		private short m_iNumberFieldLength;
		public int GetFieldType()
		{
			return (m_gtDbfFieldType);
		}

		/// <summary>
		/// Adds a reference before returning; the caller must release the string.
		/// </summary>
		public gtString GetStrField()
		{
			if(m_err_num != 0) m_clear_err0();
			gtString strField = m_strField;
			if(strField != null) strField.AddReference();
			return m_strField;
		}

		public void SetStrField(gtString str)
		{
			if(m_err_num != 0) m_clear_err0();
			if(str != null) str.AddReference();
			m_strField = str;
			m_gtDbfFieldType = 1;
		}

		public double GetNumberField()
		{
			if(m_err_num != 0) m_clear_err0();
			return (m_dField);
		}

		public void SetNumberField(double number)
		{
			if(m_err_num != 0) m_clear_err0();
			m_dField = number;
			// Other slots are not cleared, so after SetStrField and then SetNumberField the string
			// is still held but the type code is 2.
			m_gtDbfFieldType = 2;
		}

		public int GetLogicalField()
		{
			if(m_err_num != 0) m_clear_err0();
			return (m_logicalType);
		}

		public void SetLogicalField(int type)
		{
			if(m_err_num != 0) m_clear_err0();
			m_logicalType = type;
			m_gtDbfFieldType = 3;
		}

		public gtDateTime GetDateField()
		{
			if(m_err_num != 0) m_clear_err0();
			gtDateTime dateValue = m_dtField;
			if(dateValue != null)
			{
				dateValue.AddReference();
				// A null date returns null without touching any reference count.
				return m_dtField;
			}
			else return (null);
		}

		public void SetDateField(gtDateTime date)
		{
			if(m_err_num != 0) m_clear_err0();
			if(date != null) date.AddReference();
			m_dtField = date;
			m_gtDbfFieldType = 4;
		}

		public void Destroy()
		{
			GC.SuppressFinalize(this);
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
		}
	}
}
