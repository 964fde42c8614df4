using GpsShapeNET;
using System;
using System.Runtime.InteropServices;

#pragma warning disable 0626, 1591, 0108, 0114, 0149, 0169
namespace GpsShapeNET
{
internal class gtManagedShapeCache : gtObject
{
	private gtArrayList m_shapeList;

	private int m_iShapeCached;

	/// <summary>
	/// The list allows nulls and is pre-filled with capacity null slots so Set can use any index
	/// below capacity.
	/// </summary>
	public gtManagedShapeCache(int capacity)
	{
		uint num = default(uint);
		bool flag = default(bool);
		try
		{
			gtArrayList gtArrayList;
			gtArrayList = new gtArrayList(capacity, true);
			this.m_shapeList = gtArrayList;
			// Slots are added only when the list reports no error; a capacity of 0 or less adds
			// none.
			if (0 == this.m_copy_err(gtArrayList) && 0 < capacity)
			{
				num = (uint)capacity;
				do
				{
					this.m_shapeList.Add(null);
					num -= 1u;
				}
				while (num > 0u);
			}
			this.m_iShapeCached = 0;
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
	/// Sets a shape to a certain index.
	/// </summary>
	/// <param name="pShape">
	/// The shape pointer to be stored.
	/// </param>
	/// <param name="index">
	/// The index at which the shape has to be stored.
	/// </param>
	public void Set(gtShape pShape, int index)
	{
		// Counted on every Set, even when the slot was already filled.
		this.m_iShapeCached = this.m_iShapeCached + 1;
		this.m_shapeList.Set(pShape, index);
	}

	/// <summary>
	/// Returns the shape stored at a certain index, or null.
	/// </summary>
	public gtShape Get(int index)
	{
		gtShape result = null;
		if (index < this.m_shapeList.GetLength() && index >= 0)
		{
			result = (gtShape)this.m_shapeList.Get(index);
		}
		return result;
	}

	/// <summary>
	/// Closes the current object if there were any objects stored. It
	/// just deletes the objects and resets the class.
	/// </summary>
	public override void Close()
	{
		gtArrayList shapeList = this.m_shapeList;
		if (shapeList != null)
		{
			shapeList.Close();
		}
	}

	/// <summary>
	/// Cleans the managed shape cache. All the shapes which are not within
	/// the passed regeion are deleted. The passed region is where the obejcts
	/// are to stay.
	/// </summary>
	public void Clean([MarshalAs(UnmanagedType.U1)] bool clean_all,
                      double minX, double maxX, double minY, double maxY)
	{
		double value = default(double), value2 = default(double),
               value3 = default(double), value4 = default(double);
		// With no shapes counted, the scan is skipped.
		if (this.m_iShapeCached != 0)
		{
			int num = 0;
			if (0 < this.m_shapeList.GetLength())
			{
				do
				{
					gtShape gtShape = (gtShape)this.m_shapeList.Get(num);
					if (gtShape != null)
					{
						if (!clean_all)
						{
							double value5 = 0.0;
							double num2 = 0.0;
							double num3 = 0.0;
							double num4 = 0.0;
							// Only the first four bounds are tested against the visible region.
							gtShape.GetBoundingBox(ref num4, ref num3, ref num2, ref value5, ref value4, ref value3, ref value2, ref value);
							if (gtShapeFileParent.IsPartiallyInside(num4, num3, num2, value5, minX, maxX, minY, maxY))
							{
								// A shape inside the region still leaves the cache when its cached
								// data is dirty.
								if (gtShape.IsCacheDirty())
								{
									this.m_iShapeCached = this.m_iShapeCached - 1;
									this.m_shapeList.Set(null, num);
								}
							}
							else
							{
								this.m_iShapeCached = this.m_iShapeCached - 1;
								this.m_shapeList.Set(null, num);
							}
						}
						else
						{
							this.m_iShapeCached = this.m_iShapeCached - 1;
							this.m_shapeList.Set(null, num);
						}
						// Releases the reference taken by Get, whether or not the slot was
						// cleared.
						if (!System.Environment.HasShutdownStarted && 0 == gtShape.ReleaseObject())
						{
							gtShape.DestroyObject();
						}
					}
					num = num + 1;
				}
				while (num < this.m_shapeList.GetLength());
			}
		}
	}

	public void DestroyCache()
	{
		GC.SuppressFinalize(this);
		this.Finalize();
    }
}
}
#pragma warning restore 0626, 1591, 0108, 0114, 0149, 0169
