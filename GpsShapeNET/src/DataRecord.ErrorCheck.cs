using GpsViewNET;

namespace GpsShapeNET
{
	public partial class DataRecord
	{
		/// <summary>
		/// Throws the error that the last call left on the object behind this one.
		/// </summary>
		private unsafe void m_check_error()
		{
			int err = m_gtDbfDataRecord.GetErrNum();
			if (err != 0)
				throw new GpsException(err, new string(m_gtDbfDataRecord.GetErrDesc()));
		}
	}
}
