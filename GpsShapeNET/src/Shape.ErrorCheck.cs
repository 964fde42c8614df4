using GpsViewNET;

namespace GpsShapeNET
{
	public partial class Shape
	{
		/// <summary>
		/// Throws the error that the last call left on the object behind this one.
		/// </summary>
		private unsafe void m_check_error()
		{
			int err = m_gtShape.GetErrNum();
			if (err != 0)
				throw new GpsException(err, new string(m_gtShape.GetErrDesc()));
		}
	}
}
