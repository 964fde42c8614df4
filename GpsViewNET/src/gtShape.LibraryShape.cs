namespace GpsViewNET
{
	internal partial class gtShape
	{
		/// <summary>
		/// Wraps the library shape; the calls go to it.
		/// </summary>
		public gtShape(GpsShapeNET.Shape pNetShape)
		{
			m_pNetShape = pNetShape;
		}
	}
}
