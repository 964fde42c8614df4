using GpsShapeNET;
using System;

namespace GpsShapeNET
{
/// <summary>
/// A tree of the cache nodes of one part, ordered by their size (smaller on the left). The nodes
/// are kept in the chunk in the order they were added, which First and Next follow; the
/// FindFirstLarger and FindNextLarger calls walk them by size, from a given size up.
/// </summary>
internal partial class gtShapeBinaryTree
{
	public unsafe gtShapeBinaryTree(int capacity, bool create_chunk)
	{
		bool flag = false;
		try
		{
			this.m_iCapacity = capacity;
			this.m_iCount = 0;
			this.m_iStepIndex = 0;
			this.m_nodeRoot = null;
			this.m_objSmallest = null;
			this.m_nodeLargerNext = null;
			this.m_listLargerStack = null;
			this.m_chunkManager = null;
			if (create_chunk)
			{
				gtSimpleChunk chunk = new gtSimpleChunk(capacity * sizeof(gt_shapebinarynode));
				this.SetChunk(chunk);
				if (!System.Environment.HasShutdownStarted && 0 == chunk.ReleaseObject())
				{
					chunk.DestroyChunk();
				}
			}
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

	public unsafe void Add(gtShapeCacheNode* node)
	{
		gt_shapebinarynode* added = (gt_shapebinarynode*)this.m_chunkManager.GetMemoryChunk(sizeof(gt_shapebinarynode));
		added->m_pShapeNode = node;
		if (this.m_nodeRoot == null)
		{
			this.m_nodeRoot = added;
		}
		else
		{
			gt_shapebinarynode* parent = this.m_nodeRoot;
			while (true)
			{
				gt_shapebinarynode** next = node->m_dSize < parent->m_pShapeNode->m_dSize ? &parent->m_pSmaller : &parent->m_pLarger;
				if (*next == null)
				{
					*next = added;
					break;
				}
				parent = *next;
			}
		}
		this.m_iCount = this.m_iCount + 1;
	}

	/// <summary>
	/// The node added after the one First or Next returned last, or null.
	/// </summary>
	public unsafe gtShapeCacheNode* Next()
	{
		this.m_iStepIndex = this.m_iStepIndex + 1;
		gt_shapebinarynode* ptr = (gt_shapebinarynode*)this.m_chunkManager.MemoryAt(this.m_iStepIndex * sizeof(gt_shapebinarynode));
		return ptr != null ? ptr->m_pShapeNode : null;
	}

	/// <summary>
	/// The smallest node whose size is at least size, or null; FindNextLarger goes on from it.
	/// </summary>
	public unsafe gtShapeCacheNode* FindFirstLarger(double size)
	{
		this.m_cleanStack(this.m_listLargerStack);
		gt_shapebinarynode* node = this.m_nodeRoot;
		while (node != null)
		{
			if (node->m_pShapeNode->m_dSize >= size)
			{
				this.m_addToStack(ref this.m_listLargerStack, node);
				node = node->m_pSmaller;
			}
			else
			{
				node = node->m_pLarger;
			}
		}
		this.m_objSmallest = this.FindNextLarger();
		return this.m_objSmallest;
	}

	/// <summary>
	/// The next node by size, or null when all are passed.
	/// </summary>
	public unsafe gtShapeCacheNode* FindNextLarger()
	{
		gtLinkedList stack = this.m_listLargerStack;
		if (stack == null || stack.Count() == 0)
		{
			return null;
		}
		gtStackNode top = (gtStackNode)stack.First();
		this.m_nodeLargerNext = (gt_shapebinarynode*)top.GetObject();
		stack.Remove(top);
		if (!System.Environment.HasShutdownStarted && 0 == top.ReleaseObject())
		{
			top.DestroyNode();
		}
		for (gt_shapebinarynode* node = this.m_nodeLargerNext->m_pLarger; node != null; node = node->m_pSmaller)
		{
			this.m_addToStack(ref this.m_listLargerStack, node);
		}
		return this.m_nodeLargerNext->m_pShapeNode;
	}
}
}
