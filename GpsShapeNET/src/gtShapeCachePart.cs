using GpsShapeNET;
using System;
using System.Runtime.InteropServices;

#pragma warning disable 0626, 1591, 0149, 0169
namespace GpsShapeNET
{
/// <summary>
/// Holds the bounding box of its shapes, 48-byte nodes in a chunk, a search tree over those nodes,
/// and a shape cache indexed by insertion number.
/// </summary>
internal class gtShapeCachePart : gtObject
{
	// this is the minimum x position of the rectangle formed by the shapes in this part of the cache.
	private double m_dCacheMinX;

	// this is the max x position of the rectangle formed by the shapes in this part of the cache.
	private double m_dCacheMaxX;

	// this is the min y postion of the rectangle formed by shapes in this part of the cache.
	private double m_dCacheMinY;

	// this is the max y positon of the rectangle formed by shapes in this part of the cache.
	private double m_dCacheMaxY;

	private double m_dResolution;

	private int m_iPartSize;

	private gtShapeBinaryTree m_binaryTreeShapeList;

	private unsafe gtShapeCacheNode* m_pSmallestNode;

	private int m_iShapeCount;

	private gtSimpleChunk m_chunkManager;

	private gtManagedShapeCache m_pShapeCache;

	private unsafe gtShapeCacheNode* m_nodeCurrent;

	public unsafe gtShapeCachePart(int partSize, [MarshalAs(UnmanagedType.U1)] bool create_tree)
	{
		bool flag = default(bool);
		try
		{
			this.m_dCacheMinX = 0.0;
			this.m_dCacheMaxX = 0.0;
			this.m_dCacheMinY = 0.0;
			this.m_dCacheMaxY = 0.0;
			this.m_iShapeCount = 0;
			this.m_pSmallestNode = null;
			this.m_nodeCurrent = null;
			this.m_iPartSize = partSize;
			this.m_pShapeCache = new gtManagedShapeCache(partSize);
			this.m_binaryTreeShapeList = null;
			if (create_tree)
			{
				this.m_binaryTreeShapeList = new gtShapeBinaryTree(partSize, true);
			}
			// 48 bytes a node: five doubles and two ints, matching the writes in Add.
			this.m_chunkManager = new gtSimpleChunk(partSize * 48);
			flag = true;
		}
		finally
		{
			if (!flag)
			{
				this.DestroyObject();
			}
		}
	}

	/// <summary>
	/// The smallest node of at least the given size, which starts a walk by size with
	/// FindNextShapeNode.
	/// </summary>
	public unsafe gtShapeCacheNode* FindFirstShapeNode(double resolution)
	{
		this.m_dResolution = resolution;
		gtShapeCacheNode* ptr = this.m_binaryTreeShapeList.FindFirstLarger(resolution);
		this.m_pSmallestNode = ptr;
		this.m_nodeCurrent = ptr;
		return ptr;
	}

	public unsafe gtShapeCacheNode* FindNextShapeNode()
	{
		gtShapeCacheNode* ptr = this.m_binaryTreeShapeList.FindNextLarger();
		this.m_nodeCurrent = ptr;
		return ptr;
	}

	public unsafe gtShapeCacheNode* GetCurrentShapeNode()
	{
		return this.m_nodeCurrent;
	}

	public unsafe void Add(double minX, double maxX, double minY, double maxY, double size, int index)
	{
		double value;
		double value2;
		double value3;
		gtShapeCacheNode* ptr;
		double num2;
		double num4;
		double num6;
		double num8;
		double num10;
		double num12;
		double num14;
		double num16;
		double num18;
		// The first shape sets the box; later ones only widen it. Arguments may come in either
		// order, so each axis takes min and max.
		if (this.m_binaryTreeShapeList.GetCount() == 0)
		{
			double value5;
			double value6;
			double value7;
			double value8;
			if (maxX < minX)
			{
				value5 = maxX;
			}
			else
			{
				value5 = minX;
			}
			this.m_dCacheMinX = value5;
			if (maxX > minX)
			{
				value6 = maxX;
			}
			else
			{
				value6 = minX;
			}
			this.m_dCacheMaxX = value6;
			if (maxY < minY)
			{
				value7 = maxY;
			}
			else
			{
				value7 = minY;
			}
			this.m_dCacheMinY = value7;
			if (maxY > minY)
			{
				value8 = maxY;
			}
			else
			{
				value8 = minY;
			}
			this.m_dCacheMaxY = value8;
		}
		else
		{
			if (minX < maxX)
			{
				value = minX;
			}
			else
			{
				value = maxX;
			}
			if (this.m_dCacheMinX < value)
			{
				value2 = this.m_dCacheMinX;
			}
			else
			{
				if (minX < maxX)
				{
					value3 = minX;
				}
				else
				{
					value3 = maxX;
				}
				value2 = value3;
			}
			this.m_dCacheMinX = value2;
			if (minX > maxX)
			{
				num2 = minX;
			}
			else
			{
				num2 = maxX;
			}
			if (this.m_dCacheMaxX > num2)
			{
				num4 = this.m_dCacheMaxX;
			}
			else
			{
				if (minX > maxX)
				{
					num6 = minX;
				}
				else
				{
					num6 = maxX;
				}
				num4 = num6;
			}
			this.m_dCacheMaxX = num4;
			if (minY < maxY)
			{
				num8 = minY;
			}
			else
			{
				num8 = maxY;
			}
			if (this.m_dCacheMinY < num8)
			{
				num10 = this.m_dCacheMinY;
			}
			else
			{
				if (minY < maxY)
				{
					num12 = minY;
				}
				else
				{
					num12 = maxY;
				}
				num10 = num12;
			}
			this.m_dCacheMinY = num10;
			if (minY > maxY)
			{
				num14 = minY;
			}
			else
			{
				num14 = maxY;
			}
			if (this.m_dCacheMaxY > num14)
			{
				num16 = this.m_dCacheMaxY;
			}
			else
			{
				if (minY > maxY)
				{
					num18 = minY;
				}
				else
				{
					num18 = maxY;
				}
				num16 = num18;
			}
			this.m_dCacheMaxY = num16;
		}
		// Layout: minX, maxX, minY, maxY, size at 0 to 32, caller index at 40 and insertion number
		// at 44; StoreShape and GetShape use offset 44.
		ptr = (gtShapeCacheNode*)this.m_chunkManager.GetMemoryChunk(48);
		*(double*)ptr = minX;
		*(double*)((byte*)ptr + 8) = maxX;
		*(double*)((byte*)ptr + 16) = minY;
		*(double*)((byte*)ptr + 24) = maxY;
		*(double*)((byte*)ptr + 32) = size;
		*(int*)((byte*)ptr + 40) = index;
		*(int*)((byte*)ptr + 44) = this.m_iShapeCount;
		this.m_iShapeCount = this.m_iShapeCount + 1;
		this.m_binaryTreeShapeList.Add(ptr);
	}

	public void GetBoundingBox(ref double Xmin, ref double Xmax, ref double Ymin, ref double Ymax)
	{
		Xmin = this.m_dCacheMinX;
		Xmax = this.m_dCacheMaxX;
		Ymin = this.m_dCacheMinY;
		Ymax = this.m_dCacheMaxY;
	}

	public override void Close()
	{
	}

	public void Clean([MarshalAs(UnmanagedType.U1)] bool clean_all, double minX, double maxX, double minY, double maxY)
	{
		this.m_pShapeCache.Clean(clean_all, minX, maxX, minY, maxY);
	}

	public int Count()
	{
		return this.m_iShapeCount;
	}

	/// <summary>
	/// Sets the bounding box for the cache. This is the region within which
	/// the cache will be valid.
	/// </summary>
	/// <param name="minX">
	/// Minimum X value.
	/// </param>
	/// <param name="maxX">
	/// Maximum X value.
	/// </param>
	/// <param name="minY">
	/// Minimum Y value.
	/// </param>
	/// <param name="maxY">
	/// Maximum Y value.
	/// </param>
	public void SetBoundingBox(double minX, double maxX, double minY, double maxY)
	{
		this.m_dCacheMinX = minX;
		this.m_dCacheMaxX = maxX;
		this.m_dCacheMinY = minY;
		this.m_dCacheMaxY = maxY;
	}

	public unsafe gtShapeCacheNode* First()
	{
		return this.m_binaryTreeShapeList.First();
	}

	public unsafe gtShapeCacheNode* Next()
	{
		return this.m_binaryTreeShapeList.Next();
	}

	/// <summary>
	/// Store a shape corresponding to the pNode. The node stores the unique index
	/// of the shape. That index is used to fetch the shape in the managed shape cache
	/// and store the pointer passed.
	/// </summary>
	/// <param name="pShape">
	/// The shape object to be stored.
	/// </param>
	/// <param name="pNode">
	/// The node which stores the unique index of the shape pointer
	/// passed.
	/// </param>
	public unsafe void StoreShape(gtShape pShape, gtShapeCacheNode* pNode)
	{
		// The cache slot is the node's insertion number, not the caller's index at offset 40.
		this.m_pShapeCache.Set(pShape, *(int*)((byte*)pNode + 44));
	}

	/// <summary>
	/// Returns the shape correpsonding to a given node.
	/// </summary>
	/// <param name="pNode">
	/// The node which stores the index of the shape. The index can be used
	/// to fetch the shape.
	/// </param>
	/// <returns>
	/// Pointer to the shape. NULL if the shape is not valid anymore.
	/// </returns>
	public unsafe gtShape GetShape(gtShapeCacheNode* pNode)
	{
		gtShape result = null;
		if (pNode != null)
		{
			int num = *(int*)((byte*)pNode + 44);
			// Numbers at or past the shape count give null instead of reading the cache.
			if (num < this.m_iShapeCount)
			{
				result = this.m_pShapeCache.Get(num);
			}
		}
		return result;
	}

	public gtShapeCachePart Copy()
	{
		gtShapeCachePart copy;
		// No tree is built here; the copy gets a tree sharing this part's node chunk. Shapes and
		// shape count are not copied.
		copy = new gtShapeCachePart(this.m_iPartSize, false);
		double dCacheMaxX = this.m_dCacheMaxX;
		double dCacheMinY = this.m_dCacheMinY;
		double dCacheMaxY = this.m_dCacheMaxY;
		
        copy.m_dCacheMinX = this.m_dCacheMinX;
		copy.m_dCacheMaxX = dCacheMaxX;
		copy.m_dCacheMinY = dCacheMinY;
		copy.m_dCacheMaxY = dCacheMaxY;
		gtShapeBinaryTree gtShapeBinaryTree = this.m_binaryTreeShapeList.Copy();
		copy.SetBinaryTree(gtShapeBinaryTree);
		// The local reference is released after SetBinaryTree takes its own.
		if (gtShapeBinaryTree != null && !System.Environment.HasShutdownStarted && 0 == gtShapeBinaryTree.ReleaseObject())
		{
            gtShapeBinaryTree.DestroyTree();
        }
		return copy;
	}

	/// <summary>
	/// Sets the shape binary tree used to search for shapes
	/// in the cache.
	/// </summary>
	/// <param name="pTree">
	/// The shape binary tree to be used to search for shapes.
	/// </param>
	public void SetBinaryTree(gtShapeBinaryTree pTree)
	{
		if (pTree != null)
		{
			// Referenced before the old tree is released, so setting the same tree again does not
			// free it.
			pTree.AddReference();
		}
		if (this.m_binaryTreeShapeList != null && !System.Environment.HasShutdownStarted && 0 == this.m_binaryTreeShapeList.ReleaseObject())
		{
            gtShapeBinaryTree previousTree = this.m_binaryTreeShapeList;
            if (previousTree != null)
            {
                previousTree.DestroyTree();
            }
		}
		this.m_binaryTreeShapeList = null;
		this.m_binaryTreeShapeList = pTree;
	}

	public void DestroyPart()
	{
		GC.SuppressFinalize(this);
		this.Finalize();
	}
}
}
#pragma warning restore 0626, 1591, 0149, 0169
