/*
 * Holds one column's metadata in plain fields with getters and setters. Every accessor first calls
 * m_clear_err0 when m_err_num is nonzero, so an error left by an earlier call is reset before the
 * next one.
 */
using System;
namespace GpsShapeNET
{
	/// <summary>
	/// Describes one column: its name, a numeric type code (the dBASE type letter), its length and
	/// decimals.
	/// </summary>
	internal class gtDbfDataColumn : gtObject
	{
		private gtString m_name;
		private int m_type;
		private int m_length;
		private int m_decimals;
		public gtString GetName()
		{
			if (m_err_num != 0) m_clear_err0();
			// The caller receives its own reference to the name and must release it.
			m_name?.AddReference();
			return m_name;
		}
		public int GetType()
		{
			if (m_err_num != 0) m_clear_err0();
			return m_type;
		}
		public void SetType(int type)
		{
			if (m_err_num != 0) m_clear_err0();
			m_type = type;
		}
		public int GetLength()
		{
			if (m_err_num != 0) m_clear_err0();
			return m_length;
		}

		public void SetName(gtString name)
		{
			if (m_err_num != 0) m_clear_err0();
			// A reference to the incoming name is taken before it is stored.
			name?.AddReference();
			m_name = name;
		}
		public void SetLength(int length)
		{
			if (m_err_num != 0) m_clear_err0();
			m_length = length;
		}
		public int GetDecimals()
		{
			if (m_err_num != 0) m_clear_err0();
			return m_decimals;
		}
		public void SetDecimals(int decimals)
		{
			if (m_err_num != 0) m_clear_err0();
			m_decimals = decimals;
		}

        public void DestroyDataColumn() 
        {
            System.GC.SuppressFinalize(this);
            Finalize();
        } 

    }
}
