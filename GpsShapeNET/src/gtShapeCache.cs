/*
 * Indexes shapes by bounding box so that those overlapping a query rectangle can be found. Entries
 * go into fixed-size gtShapeCachePart blocks kept in a 1-based linked list, with m_partActive
 * pointing at the block being filled. FindFirstShape stores its query box, resolution and current
 * part index in fields, and FindNextShape resumes from that state, so a new FindFirstShape
 * restarts any scan in progress. Both skip parts whose box misses the query, step node by node
 * inside a part, and return the part with a reference the caller must release.
 */
using System;
using System.Runtime.InteropServices;
namespace GpsShapeNET
{
	internal class gtShapeCache : gtObject
	{
		/// <summary>
		/// 1-based position of the part being scanned; -1 means no scan is in progress.
		/// </summary>
		private int m_iPartIndex;
		private int m_iTotalShapeCount;
		private gtLinkedList m_pCachePartList;
		private gtLinkedList m_pState;
		private int m_iShapeCount;
		private gtShapeCachePart m_partActive;
		private int m_iPartSize;
		private int m_iShapeNodeCount;
		private double m_dMinX;
		private double m_dMaxX;
		private double m_dMinY;
		private double m_dMaxY;
		/// <summary>
		/// Holds the resolution exactly as passed to FindFirstShape, reused when FindNextShape
		/// reaches later parts.
		/// </summary>
		private double m_dResolutionSquared;
		public gtShapeCache(int partSize)
		{
			bool constructed = false;
			try
			{
				m_iTotalShapeCount = 0;
				m_iPartIndex = -1;
				m_iPartSize = partSize;
				m_pState = new gtLinkedList();
				m_pCachePartList = new gtLinkedList();
				m_partActive = null;
				constructed = true;
			}
			finally { if (!constructed) this.DestroyObject(); }
		}
		public void Add(double minX, double maxX, double minY, double maxY, double size, int index)
		{
			gtShapeCachePart part = m_partActive;
			// With a part size of 100, shapes 1 to 100 fill the first part and shape 101 starts a
			// second one.
			if (part != null && part.Count() < m_iPartSize)
			{
				part.Add(minX, maxX, minY, maxY, size, index);
			}
			else
			{
				if (part != null)
				{
#pragma warning disable 
					if (Environment.HasShutdownStarted) ; else
#pragma warning restore 
					{
						// The full part stays in the list; only the cache's hold on it as the
						// active part is dropped.
						if (m_partActive.ReleaseObject() == 0)
						{
							m_partActive?.DestroyObject();
						}
						m_partActive = null;
					}
				}
				gtShapeCachePart pPart = new gtShapeCachePart(m_iPartSize, true);
				m_partActive = pPart;
				pPart.Add(minX, maxX, minY, maxY, size, index);
				m_pCachePartList.Insert(m_partActive, -1, false);
			}
			m_iTotalShapeCount = ++m_iTotalShapeCount;
		}
		public override void Close()
		{
			gtObject obj;
			// Removes and releases parts from the tail until Last finds none, then drops the
			// active part.
			if (!(m_pCachePartList == null) && ((obj = m_pCachePartList.Last()) != null))
			{
				while (true)
				{
					if (!(obj == null))
					{
						m_pCachePartList.Remove(obj.GetHandle());
#pragma warning disable 
						// While the runtime is shutting down, parts are still removed from the
						// list but not released.
						if (Environment.HasShutdownStarted) ; else
#pragma warning restore 
						{
							if (obj.ReleaseObject() == 0)
							{
								obj.DestroyObject();
							}
						}
					}
					if ((obj = m_pCachePartList.Last()) == null)
					{
						break;
					}
				}
			}
			if (m_partActive != null)
			{
#pragma warning disable 
				if (Environment.HasShutdownStarted) ; else
#pragma warning restore 
				{
					if (m_partActive.ReleaseObject() == 0)
					{
						m_partActive?.DestroyObject();
					}
					m_partActive = null;
				}
			}
		}
		public int GetCount()
		{
			return m_iTotalShapeCount;
		}
		public unsafe gtShapeCachePart FindFirstShape(double minX, double maxX, double minY, double maxY, double resolution)
		{
			gtShapeCachePart pPart;
			gtShapeCacheNode* ptr;
			gtShapeCachePart pResult = null;
			m_iPartIndex = 1;
			pPart = (gtShapeCachePart)m_pCachePartList.GetByIndex(1);
			m_dMinX = minX;
			m_dMaxX = maxX;
			m_dMinY = minY;
			m_dMaxY = maxY;
			m_dResolutionSquared = resolution;
			double dMinXPart = 0.0;
			double dMaxXPart = 0.0;
			double dMinYPart = 0.0;
			double dMaxYPart = 0.0;
			bool findFirstNode = true;
			bool found = false;
			while (pPart != null)
			{
				bool nextPart = true;
				pPart.GetBoundingBox(ref dMinXPart, ref dMaxXPart, ref dMinYPart, ref dMaxYPart);
				// Part boxes are tested first, so a part lying wholly outside the query is skipped
				// without visiting its nodes.
				if (gtShapeFileParent.IsPartiallyInside(m_dMinX, m_dMaxX, m_dMinY, m_dMaxY, dMinXPart, dMaxXPart, dMinYPart, dMaxYPart))
				{
					if (findFirstNode)
					{
						ptr = pPart.FindFirstShapeNode(resolution);
						if (ptr != null)
						{
							if (gtShapeFileParent.IsPartiallyInside(ptr->m_dMinX, ptr->m_dMaxX, ptr->m_dMinY, ptr->m_dMaxY, m_dMinX, m_dMaxX, m_dMinY, m_dMaxY))
							{
								found = true;
								break;
							}
							// A node outside the query keeps the loop on this part, and the next
							// pass asks the part for its following node.
							findFirstNode = false;
							nextPart = false;
						}
					}
					else
					{
						ptr = pPart.FindNextShapeNode();
						if (ptr != null)
						{
							if (gtShapeFileParent.IsPartiallyInside(ptr->m_dMinX, ptr->m_dMaxX, ptr->m_dMinY, ptr->m_dMaxY, m_dMinX, m_dMaxX, m_dMinY, m_dMaxY))
							{
								found = true;
								break;
							}
							nextPart = false;
						}
					}
				}
				if (nextPart)
				{
					// Drops the reference GetByIndex gave before moving on; past the last part the
					// index becomes -1 and the scan ends.
					if (!Environment.HasShutdownStarted && pPart.ReleaseObject() == 0)
					{
						pPart.DestroyObject();
					}
					++m_iPartIndex;
					int cached = m_iPartIndex;
					if (cached <= m_pCachePartList.Count())
					{
						pPart = (gtShapeCachePart)m_pCachePartList.GetByIndex(cached);
						findFirstNode = true;
					}
					else
					{
						m_iPartIndex = -1;
						pPart = null;
					}
				}
			}
			if (found)
			{
				// The AddReference and ReleaseObject cancel out, so the caller inherits the
				// reference GetByIndex gave.
				pPart.AddReference();
				pResult = pPart;
				if (!Environment.HasShutdownStarted && pPart.ReleaseObject() == 0)
				{
					pPart.DestroyObject();
				}
			}
			return pResult;
		}
		/// <summary>
		/// Goes on with the scan FindFirstShape began: the part holding the next shape node whose box
		/// overlaps the query box, or null once every part has been visited.
		/// </summary>
		public unsafe gtShapeCachePart FindNextShape()
		{
			// Before any FindFirstShape, or after a scan has run out, there is nothing to resume.
			if (m_iPartIndex < 1)
			{
				return null;
			}
			gtShapeCachePart pPart = (gtShapeCachePart)m_pCachePartList.GetByIndex(m_iPartIndex);
			bool findFirstNode = false;
			double dMinXPart = 0.0;
			double dMaxXPart = 0.0;
			double dMinYPart = 0.0;
			double dMaxYPart = 0.0;
			while (pPart != null)
			{
				gtShapeCacheNode* ptr = null;
				pPart.GetBoundingBox(ref dMinXPart, ref dMaxXPart, ref dMinYPart, ref dMaxYPart);
				// The current part resumes at its next node without its box being tested again;
				// parts reached later are box-tested before their first node is requested.
				if (!findFirstNode)
				{
					ptr = pPart.FindNextShapeNode();
				}
				else if (gtShapeFileParent.IsPartiallyInside(m_dMinX, m_dMaxX, m_dMinY, m_dMaxY, dMinXPart, dMaxXPart, dMinYPart, dMaxYPart))
				{
					ptr = pPart.FindFirstShapeNode(m_dResolutionSquared);
				}
				findFirstNode = false;
				if (ptr != null)
				{
					if (gtShapeFileParent.IsPartiallyInside(ptr->m_dMinX, ptr->m_dMaxX, ptr->m_dMinY, ptr->m_dMaxY, m_dMinX, m_dMaxX, m_dMinY, m_dMaxY))
					{
						// The reference from GetByIndex goes to the caller.
						return pPart;
					}
					continue;
				}
				if (!Environment.HasShutdownStarted && pPart.ReleaseObject() == 0)
				{
					pPart.DestroyObject();
				}
				++m_iPartIndex;
				if (m_iPartIndex <= m_pCachePartList.Count())
				{
					pPart = (gtShapeCachePart)m_pCachePartList.GetByIndex(m_iPartIndex);
					findFirstNode = true;
				}
				else
				{
					m_iPartIndex = -1;
					pPart = null;
				}
			}
			return null;
		}

		public void CleanCache([MarshalAs(UnmanagedType.U1)] bool clean_all, double minX, double maxX, double minY, double maxY)
		{
			gtShapeCachePart pPart;
			double dMaxYPart = 0.0;
			double dMinYPart = 0.0;
			double dMaxXPart = 0.0;
			double dMinXPart = 0.0;
			// Walks the list with its First/Next cursor and releases each part after cleaning it.
			pPart = (gtShapeCachePart)m_pCachePartList.First();
			while (true)
			{
				if (!(pPart == null))
				{
					// Parts entirely outside the region, or every part when clean_all is set, are
					// cleaned whole with -1 coordinates; overlapping parts are cleaned against the
					// region. For example, region [0,10]×[0,10] and part box [20,30]×[0,5] share
					// no X range, so that part is cleaned whole.
					if (clean_all)
					{
						pPart.Clean(true, -1.0, -1.0, -1.0, -1.0);
					}
					else
					{
						pPart.GetBoundingBox(ref dMinXPart, ref dMaxXPart, ref dMinYPart, ref dMaxYPart);
						if (!gtShapeFileParent.IsPartiallyInside(dMinXPart, dMaxXPart, dMinYPart, dMaxYPart, minX, maxX, minY, maxY))
						{
							pPart.Clean(true, -1.0, -1.0, -1.0, -1.0);
						}
						else
						{
							pPart.Clean(false, minX, maxX, minY, maxY);
						}
					}
#pragma warning disable 
					if (Environment.HasShutdownStarted) ; else
#pragma warning restore 
					{
						if (pPart.ReleaseObject() == 0)
						{
							pPart.DestroyObject();
						}
					}
				}
				pPart = (gtShapeCachePart)m_pCachePartList.Next();
				if (pPart != null)
					continue;
				break;
			}
		}
		public gtShapeCache Copy()
		{
			gtShapeCachePart pPart;
			gtShapeCachePart pCopy;
			gtShapeCache result = null;
			if (m_pCachePartList != null)
			{
				// The copy keeps the same part size and gets a copy of every part, in list order.
				result = new gtShapeCache(m_iPartSize);
				pPart = (gtShapeCachePart)m_pCachePartList.First();
				while (pPart != null)
				{
					pCopy = pPart.Copy();
					result.AddPart(pCopy);
#pragma warning disable 
					if (Environment.HasShutdownStarted) ; else
#pragma warning restore 
					{
						if (pPart != null && pPart.ReleaseObject() == 0)
						{
							pPart.DestroyObject();
						}
					}
#pragma warning disable 
					if (Environment.HasShutdownStarted) ; else
#pragma warning restore 
					{
						// AddPart took its own reference, so releasing the creation reference
						// leaves the new cache as the copy's holder.
						if (pCopy != null && pCopy.ReleaseObject() == 0)
						{
							pCopy.DestroyObject();
						}
					}
					pPart = (gtShapeCachePart)m_pCachePartList.Next();
				}
			}
			return result;
		}
		public void AddPart(gtShapeCachePart pPart)
		{
			// The part gets one added reference for its role as active part, and the previous
			// active part's reference is released. After Copy, the last copied part is therefore
			// the one Add keeps filling.
			m_pCachePartList.Insert(pPart, -1, false);
			if (pPart != null)
			{
				pPart.AddReference();
			}
			if (m_partActive != null)
			{
#pragma warning disable 
				if (Environment.HasShutdownStarted) ; else
#pragma warning restore 
				{
					if (m_partActive.ReleaseObject() == 0)
					{
						m_partActive?.DestroyObject();
					}
					m_partActive = null;
				}
			}
			m_partActive = pPart;
		}

		public void DestroyShapeCache()
		{
			System.GC.SuppressFinalize(this);
			Finalize();
		}

    }
}
