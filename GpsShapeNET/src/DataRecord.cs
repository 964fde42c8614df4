using GpsToolsNET;

namespace GpsShapeNET
{
	public partial class DataRecord
	{
	#region members
		private gtDbfDataRecord m_gtDbfDataRecord;
	#endregion // members

	#region constructors
		/// <param name="gtRecord">An internal gpsTools data record.</param>
		internal DataRecord(gtDbfDataRecord gtRecord)
		{
			m_gtDbfDataRecord = gtRecord;
		}

		public DataRecord()
		{
			m_gtDbfDataRecord = new gtDbfDataRecord();
		}
	#endregion // constructors

	#region public properties
		/// <summary> 
		/// <para> Get the number of columns in the this DBF data record.</para>
		/// </summary>
		public int Count { get { int count = m_gtDbfDataRecord.GetCount(); m_check_error(); return count; } }
	#endregion // public properties

	#region public methods

		/// GetFieldByIndex method
		/// <summary>
		/// <para> Get a datafield by the index parameter. </para>
		/// </summary>
		/// <param name="index">Locate the datafield by this index.</param>
		public DataField GetFieldByIndex(int index) 
		{
			DataField retVal;
			// The returned DataField wraps the native field, so writes through it change this
			// record.
			gtDbfDataField dataField = m_gtDbfDataRecord.GetFieldByIndex(index);
			m_check_error();
			retVal = new DataField(dataField);
			return retVal;
		}

		/// GetColumnNameByIndex method
		/// <summary>
		/// <para> Retrieve the name of a column by its index.</para>
		/// </summary>
		/// <param name="index">Column index.</param>
		public string GetColumnNameByIndex(int index)
		{
			// This assumes the name is not null once m_check_error has passed.
			gtString tmp = m_gtDbfDataRecord.GetColumnNameByIndex(index);
			m_check_error();
			return tmp.NETGetString();
		}
	#endregion // public methods

	#region internal methods
		/// <summary>
		/// <para> Return the underlaying gpsTools data record.</para>
		/// </summary>
		internal gtDbfDataRecord GetGtDataRecord() { return m_gtDbfDataRecord; }
	#endregion // internal methods
	}
}
