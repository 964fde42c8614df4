using System.Runtime.InteropServices;

namespace GpsShapeNET
{
	/// <summary>
	/// One cached shape: its bounding box, its size (squared diagonal, compared with the squared
	/// resolution), its record offset in the .shp file and its insertion number in the cache part.
	/// 48 bytes, read and written by offset in gtShapeCachePart.Add.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	internal struct gtShapeCacheNode
	{
		public double m_dMinX;
		public double m_dMaxX;
		public double m_dMinY;
		public double m_dMaxY;
		public double m_dSize;
		public int dwStartOffsetInMainFile;
		public int m_iShapeNumber;
	}

	/// <summary>
	/// Node of the size-ordered tree over the cache nodes of one part.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	internal unsafe struct gt_shapebinarynode
	{
		public gt_shapebinarynode* m_pSmaller;
		public gt_shapebinarynode* m_pLarger;
		public gtShapeCacheNode* m_pShapeNode;
	}

	/// <summary>
	/// Head of one part in a fixed shape's block: its node count and the block index of its first
	/// node.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	internal struct gtPartInfo
	{
		public int m_iNodeCount;
		public int m_iFirstNode;
		public int m_iReserved;
	}
}
