/*
 * Exposes shape cache nodes stored as gt_shapebinarynode records laid out back to back in a
 * gtSimpleChunk, with the record at offset 0 serving as the root. SetChunk attaches that memory
 * and derives the root and the count from it, and Copy builds a second tree over the same shared
 * chunk. A linked list of gtStackNode entries, pushed at its head, serves as a stack that Close
 * empties.
 */
using GpsShapeNET;
using System;

#pragma warning disable 0626, 1591, 0108, 0149, 0169
namespace GpsShapeNET
{
internal partial class gtShapeBinaryTree : gtObject
{
	private int m_iStepIndex;

	private gtSimpleChunk m_chunkManager;

	private int m_iCount;

	/// <summary>
	/// Nodes are gt_shapebinarynode records in the chunk, each pointing to its gtShapeCacheNode.
	/// </summary>
	private unsafe gt_shapebinarynode* m_nodeRoot;

	private unsafe gtShapeCacheNode* m_objSmallest;

	private unsafe gt_shapebinarynode* m_nodeLargerNext;

	private gtLinkedList m_listLargerStack;

	private int m_iCapacity;

	/// <summary>
	/// Empties the stack and forgets the root, but leaves the chunk and its records untouched.
	/// </summary>
	public override unsafe void Close()
	{
		this.m_cleanStack(this.m_listLargerStack);
		this.m_nodeRoot = null;
		this.m_iCount = 0;
	}

	/// <summary>
	/// Requires a chunk holding at least one node, since an empty chunk leaves m_nodeRoot null.
	/// </summary>
	public unsafe gtShapeCacheNode* GetRoot()
	{
		return this.m_nodeRoot->m_pShapeNode;
	}

	public int GetCount()
	{
		return this.m_iCount;
	}

	public gtShapeBinaryTree Copy()
	{
        gtShapeBinaryTree result = new gtShapeBinaryTree(this.m_iCapacity, false);
        result.SetChunk(this.m_chunkManager);
        return result;
	}

	/// <summary>
	/// Set a memory chunk for the tree.
	/// </summary>
	public unsafe void SetChunk(gtSimpleChunk chunk)
	{
		// The new chunk gains its reference before the old one is released, so passing the current
		// chunk again does not destroy it.
		if (chunk != null)
		{
			chunk.AddReference();
		}
		if (this.m_chunkManager != null && !System.Environment.HasShutdownStarted &&
            0 == this.m_chunkManager.ReleaseObject())
		{
            gtSimpleChunk manager = this.m_chunkManager;
            if (manager != null)
            {
                manager.DestroyChunk();
            }
		}
		this.m_chunkManager = null;
		this.m_chunkManager = chunk;
		if (chunk != null)
		{
			// Node count comes from used bytes at one gt_shapebinarynode a node.
			this.m_iCount = chunk.GetUsedMemory() / sizeof(gt_shapebinarynode);
			this.m_nodeRoot = (gt_shapebinarynode*)chunk.MemoryAt(0);
		}
	}

	public unsafe gtShapeCacheNode* First()
	{
		this.m_iStepIndex = 0;
		// MemoryAt returns null when the chunk has no used bytes, so an empty tree gives null
		// here.
		gt_shapebinarynode* ptr = (gt_shapebinarynode*)this.m_chunkManager.MemoryAt(0);
		if (ptr != null)
		{
			return ptr->m_pShapeNode;
		}
		return null;
	}

	private unsafe void m_addToStack(ref gtLinkedList stack, gt_shapebinarynode* node)
	{
		if (stack == null)
		{
			stack = new gtLinkedList();
		}
		gtStackNode obj = new gtStackNode();
		obj.SetObject(node);
		// Inserting at position 0 makes the list's head the top of the stack.
		stack.Insert(obj, 0, false);
		// Drops the reference taken at creation, so the node survives only if something else still
		// holds a reference to it.
		if (obj != null && !System.Environment.HasShutdownStarted && 0 == obj.ReleaseObject())
		{
			obj.DestroyNode();
		}
	}

	private void m_cleanStack(gtLinkedList stack)
	{
		if (stack != null && stack.Count() > 0)
		{
			do
			{
				gtStackNode next;
				gtStackNode first = (gtStackNode)stack.First();
				if (first != null && !System.Environment.HasShutdownStarted && 0 == first.ReleaseObject())
				{
					first.DestroyNode();
				}
				next = (gtStackNode)stack.Next();
				if (next != null)
				{
					do
					{
						if (next != null && !System.Environment.HasShutdownStarted && 0 == next.ReleaseObject())
						{
							next.DestroyNode();
						}
						next = (gtStackNode)stack.Next();
					}
					while (next != null);
				}
				// The outer loop repeats until Clear leaves the list empty.
				stack.Clear();
			}
			while (stack.Count() > 0);
		}
	}

	public void DestroyTree()
	{
		GC.SuppressFinalize(this);
		this.Finalize();
    }
}
}
#pragma warning restore 0626, 1591, 0108, 0149, 0169
