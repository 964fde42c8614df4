using GpsShapeNET;
using System;
using System.Runtime.InteropServices;

#pragma warning disable 0626, 1591, 0108, 0149, 0169

namespace GpsShapeNET
{
/// <summary>
/// Holds one raw pointer for the tree's traversal stack; it does not own what it points to.
/// </summary>
internal class gtStackNode : gtObject
{
	private unsafe void* m_object;

	public unsafe gtStackNode()
	{
		bool flag = false;
		try
		{
			this.m_object = null;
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
	/// When the object is closed, clears its data. In this class
	/// sets the object pointed to null.
	/// </summary>
	public unsafe override void Close()
	{
		// Only the pointer is dropped; the object behind it is not freed.
		this.m_object = null;
	}

	/// <summary>
	/// Sets the object that is stored in the stack node
	/// </summary>
	/// <param name="obj">
	/// A pointer to the object
	/// </param>
	public unsafe void SetObject(void* obj)
	{
		this.m_object = obj;
	}

	/// <summary>
	/// Returns the object store din the stack node.
	/// </summary>
	/// <returns></returns>
	public unsafe void* GetObject()
	{
		return this.m_object;
	}

	public void DestroyNode()
	{
		GC.SuppressFinalize(this);
		this.Finalize();
    }
}
}
#pragma warning restore 0626, 1591, 0108, 0149, 0169
