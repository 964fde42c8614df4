/*
 * Decides which labels are kept for drawing. Each label's text is checked against a hash table to
 * drop repeats, and its rectangle against a quad tree of placed labels to avoid overlap, with
 * gtLabelStarAlgorithm used to shift a colliding label toward the centre. Items that pass go into
 * the quad tree, which First and Next then traverse over the whole 0..width, 0..height area. The
 * tree is built lazily on the first Add from the size set by SetSize, and Clear drops it so that
 * the next Add rebuilds it with the current size.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
    using INT_PTR = Int32;

    ///////////////////////////////////////////////////////////////////////////////
    // gtLabelStorage
    ///////////////////////////////////////////////////////////////////////////////

    internal class gtLabelStorage : gtObject
    {
        /// <summary>
        /// Holds the label texts already placed; each entry uses the label's text as both key and
        /// value.
        /// </summary>
        private gtHashTable m_htLables;
        private gtQuadTree m_treeItems;

        // set labels where the names are the same but are honored as 
        // labels
        [MarshalAs(UnmanagedType.U1)]
        private bool m_bDuplicates;

        // overlapping is allowed
        [MarshalAs(UnmanagedType.U1)]
        private bool m_bOverlapping;

        // center of the map
        private gtPoint m_pointCenter;

        // width and height of the storage
        [MarshalAs(UnmanagedType.I4)]
        private int m_iWidth;
        [MarshalAs(UnmanagedType.I4)]
        private int m_iHeight;

        [MarshalAs(UnmanagedType.R8)]
        private double m_dMaxDev;

        /// <summary>
        /// Created on the first collision and given the centre and the deviance at that moment.
        /// Later SetCenterPoint calls are forwarded to it, while SetMaxDeviance only changes
        /// m_dMaxDev here.
        /// </summary>
        private gtLabelStarAlgorithm m_starAlgorithm;

        public gtLabelStorage(int labels)
        {
            bool _init_success = false;
            try
            {
                // labels sets the size of the hash table.
                m_htLables = new gtHashTable(labels);
                m_treeItems = null;
                m_pointCenter = new gtPoint(0, 0);
                m_iWidth = 0;
                m_iHeight = 0;
                m_starAlgorithm = null;
                m_dMaxDev = 0;

                _init_success = true;
            }
            finally
            {
                if (!_init_success)
                    DestroyObject();
            }
        }

        public void Add(gtLabelItem item)
        {
            bool insert = false;
            bool known = false;

            // The text comes with an added reference, which is released at the end of Add.
            gtString strKey = item.GetLabelText();

            // With duplicates off, the text is added to the hash table first. A true result is
            // taken to mean the text is already known, and the item is then not placed at all.
            if (!m_bDuplicates)
            {
                // put key in it
                known = m_htLables.Add(strKey, strKey);
            }

            // always insert if duplicates is on
            if (!known)
            {
                // The tree is built from the current width and height, with a first argument of 5.
                // SetSize should come before the first Add, because later size changes do not
                // reach an existing tree.
                if (null == m_treeItems)
                {
                    // lazy init
                    m_treeItems = new gtQuadTree(5, 0, 0, m_iWidth, m_iHeight);
                }

                // When overlap is not allowed, an item with no collision is inserted where it is.
                // Otherwise the star search moves it, and it is inserted only if the search
                // returns false, meaning a clear spot was found. When overlap is allowed, the item
                // is inserted as is.
                if (!m_bOverlapping)
                {
                    //
                    // Allow overlapping?
                    //
                    if (!CheckOverlapping(item))
                        insert = m_treeItems.Add(item, item.GetMinX(), item.GetMinY(),
                                        item.GetMaxX(), item.GetMaxY());
                    else
                    {
                        if (null == m_starAlgorithm)
                        {
                            gtLabelStarAlgorithm pStarAlgorithm = new gtLabelStarAlgorithm();
                            m_starAlgorithm = pStarAlgorithm;
                            pStarAlgorithm.SetCenterPoint(m_pointCenter);
                            m_starAlgorithm.SetMaxDeviance(m_dMaxDev);
                        }


                        // try to use star algorithm
                        if (!m_starAlgorithm.FindEmptySpace(item, this))
                            insert = m_treeItems.Add(item, item.GetMinX(), item.GetMinY(),
                                item.GetMaxX(), item.GetMaxY());
                    }
                }
                else
                {
                    // no problems - just insert
                    insert = m_treeItems.Add(item, item.GetMinX(), item.GetMinY(),
                        item.GetMaxX(), item.GetMaxY());
                }

                // remove key as its no longer allowed to be in
                if (!insert)
                    m_htLables.Remove(strKey);
            }

            // This release balances the reference added by GetLabelText.
            if (strKey != null)
            if (!System.Environment.HasShutdownStarted)
            if (strKey.ReleaseObject() == 0)
                strKey.DestroyString();
        }

        /// <summary>
        /// Starts a traversal over the full area, which Next continues; null from either call ends
        /// it. Both return null before the first Add and after Clear.
        /// </summary>
        public gtLabelItem First()
        {
            gtObject pObject = null;

            gtQuadTree tree = m_treeItems;
            if (tree != null)
            {
                pObject =
                tree.GetFirstObjectByCoordinates(0, 0, m_iWidth,
                    m_iHeight);
            }
            return (gtLabelItem)pObject;
        }

        public gtLabelItem Next()
        {
            gtObject pObject = null;

            gtQuadTree tree = m_treeItems;
            if (tree != null)
                pObject =
                tree.GetNextObjectByCoordinates(0, 0, m_iWidth,
                    m_iHeight);

            return (gtLabelItem)pObject;
        }

        public void Clear()
        {
            gtQuadTree tree = m_treeItems;
            if (tree!=null)
            {
                // The tree is emptied, then its reference is released and the field cleared, so
                // the following Add builds a new tree.
                tree.Clear();

                if(m_treeItems != null)
                if (!System.Environment.HasShutdownStarted)
                {
                    if (m_treeItems.ReleaseObject() == 0)
                    {
                        if (m_treeItems != null) m_treeItems.DestroyQuadTree();
                    }
                    m_treeItems = null;
                }
            }
            gtHashTable hashTable = m_htLables;
            if (hashTable != null)
                hashTable.Clear();
        }

        public int Count()
        {
            return 0;
        }

        //
        // Checks coordinates for overlapps
        //
        [return: MarshalAs(UnmanagedType.U1)]
        public bool CheckOverlapping(gtLabelItem item)
        {
            // The quad tree must already exist. Add creates it before making this call, and the
            // star algorithm only calls this during Add, so the condition holds there too.
            bool test = false;

            gtObject pObject =
                m_treeItems.GetAnyObjectByCoordinates(
                    item.GetMinX(), item.GetMinY(),
                    item.GetMaxX(), item.GetMaxY());

            // Any hit counts as an overlap. The found object is released here because only its
            // existence matters.
            if (pObject != null)
            {
                test = true;
                if(!System.Environment.HasShutdownStarted)
                if(pObject.ReleaseObject()==0)
                    pObject.DestroyObject();
            }
            return test;
        }

        public void SetDuplicates([MarshalAs(UnmanagedType.U1)] bool duplicates)
        {
            m_bDuplicates = duplicates;
        }

        public void SetOverlapping([MarshalAs(UnmanagedType.U1)] bool overlapping)
        {
            m_bOverlapping = overlapping;
        }

        /// <summary>
        /// The usual counted replacement applies: the new point is referenced first and the old one
        /// released. If the star algorithm already exists, it then receives the same point.
        /// </summary>
        public void SetCenterPoint(gtPoint center)
        {
            if (center != null)
                center.AddReference();

            if (m_pointCenter != null)
            if (!System.Environment.HasShutdownStarted)
            {
                if (m_pointCenter.ReleaseObject() == 0)
                {
                    if (m_pointCenter != null) m_pointCenter.DestroyPoint();
                }
                m_pointCenter = null;
            }

            m_pointCenter = center;

            gtLabelStarAlgorithm pStarAlgorithm = m_starAlgorithm;
            if (pStarAlgorithm!=null)
            {
                pStarAlgorithm.SetCenterPoint(center);
            }
        }

        public void SetMaxDeviance(double max)
        {
            m_dMaxDev = max;
        }

        // Placement area?
        public void SetSize(int width, int height)
        {
            // These values are read when the quad tree is built and on every First/Next traversal.
            m_iWidth = width;
            m_iHeight = height;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        private bool IsSpace(gtLabelItem item)
        {
            // free space

            return true;
        }

        //destructor
        public void DestroyLabelStorage()
        {
            GC.SuppressFinalize(this);
            Finalize();
            return;
        }
    }
}
