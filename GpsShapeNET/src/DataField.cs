using System;
using GpsToolsNET;

namespace GpsShapeNET
{
	public partial class DataField
	{
	#region members
		private gtDbfDataField m_gtDbfDataField;
	#endregion // members

	#region constructors
		/// <summary>
		/// Wraps an existing native field without copying it, so changes made through this object
		/// affect the record that owns the field.
		/// </summary>
		internal DataField(gtDbfDataField gtField)
		{
			m_gtDbfDataField = gtField;
		}

		public DataField()
		{
			m_gtDbfDataField = new gtDbfDataField();
		}
	#endregion // constructors
	
	#region properties

		/// <summary>
		/// <para> Get the type of the content of the datafield. </para>
		/// </summary>
		public FieldType FieldType 	
		{ 
			get
			{
				// The native type code is cast straight to FieldType, so the enum values must
				// match the native codes.
				int type = (int)m_gtDbfDataField.GetFieldType();
				m_check_error();
				return (FieldType)type;
			}
		}

		/// <summary>
		/// <para> Get the value of the datafield as string. </para>
		/// </summary>
		public string StringField 	
		{ 
			get
			{
				gtString temp = (gtString)m_gtDbfDataField.GetStrField();
				m_check_error();
				// This assumes the native getter returns a non-null string once no error has been
				// reported.
				return temp.NETGetString();
			}
			set
			{
				// A null value is passed on as a null native string rather than as an empty
				// string.
				gtString nValue = null;
				if (value != null)
					nValue = new gtString(value);

				m_gtDbfDataField.SetStrField(nValue);
				m_check_error();
			}
		}

		/// <summary>
		/// <para> Get the value of the datafield as double. </para>
		/// </summary>
		public double NumberField 	
		{ 
			get
			{
				double number = m_gtDbfDataField.GetNumberField();
				m_check_error();
				return number;
			}
			set 
			{
				m_gtDbfDataField.SetNumberField(value);
				m_check_error();
			}
		}

		/// <summary>
		/// <para> Get the value of the datafield as enum. </para>
		/// </summary>
		public LogicalValue LogicalField
		{
			get
			{
				// The native code is cast directly, so LogicalValue must keep the same numbering
				// as the native side.
				LogicalValue retValue = (LogicalValue)m_gtDbfDataField.GetLogicalField();
				m_check_error();
				return retValue;
			}
			set
			{
				m_gtDbfDataField.SetLogicalField((int)value);
				m_check_error();
			}
		}

		/// <summary>
		/// <para> Get the value of the datafield as .NET DateTime. </para>
		/// </summary>
		public System.DateTime DateField 	
		{
			get
			{
				gtDateTime gtTime = m_gtDbfDataField.GetDateField();
				m_check_error();
				// When the native side has no date, the property returns DateTime with zero ticks,
				// which is DateTime.MinValue, not null.
				System.DateTime datetime = new System.DateTime(0);
				System.DateTime retValue = datetime;
				if (gtTime != null)
					retValue = gtTime.GetDateTimeNET();
				return retValue;
			}
			set
			{
				// Only the components down to milliseconds are carried over. The Kind of the value
				// and any ticks finer than a millisecond are dropped.
				gtDateTime gtTime = new gtDateTime(value.Year,
										value.Month,
										value.Day,
										value.Hour,
										value.Minute,
										value.Second,
										value.Millisecond);
				m_gtDbfDataField.SetDateField(gtTime);
				m_check_error();
			}
		}
	#endregion // properties

	#region internal methods
		/// <summary>
		/// <para> Return underlaying gtDataField. </para>
		/// </summary>
		internal gtDbfDataField GetDataField() { return m_gtDbfDataField; }
	#endregion // internal methods
	}
}
