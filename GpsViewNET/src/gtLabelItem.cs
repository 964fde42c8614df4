/*
 * A label's screen rectangle and its text, kept as a candidate for placement. The bounds are
 * stored as doubles so that repeated fractional shifts from the star search add up, but every
 * getter and the overlap test read them truncated to int. The item holds one counted reference on
 * its text, hands out an extra reference through GetLabelText, and is torn down through
 * DestroyLabelItem.
 */
using System;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
    using INT_PTR = Int32;

///////////////////////////////////////////////////////////////////////////////
// gtLabelItem
///////////////////////////////////////////////////////////////////////////////

    internal class gtLabelItem : gtObject
    {
        /// <summary>
        /// Bounds arrive as ints but are kept as doubles. Example: a MinX of 10 shifted twice by
        /// 2.6 reaches 15.2, and GetMinX then returns 15.
        /// </summary>
        private double m_dMinX;
        private double m_dMaxX;
        private double m_dMinY;
        private double m_dMaxY;

        private gtString m_strLabel;

        public gtLabelItem(int minX, int maxX, int minY, int maxY,gtString labelName)
        {
            bool _init_success = false;
            try
            {
                m_dMinX = minX;
                m_dMaxX = maxX;
                m_dMinY = minY;
                m_dMaxY = maxY;
                m_strLabel = null;

                if (labelName != null)
                    labelName.AddReference();

                if (m_strLabel != null)
                if (!System.Environment.HasShutdownStarted)
                {
                    if (m_strLabel.ReleaseObject() == 0)
                    {
                        if (m_strLabel != null) m_strLabel.DestroyString();
                    }
                    m_strLabel = null;
                }

                m_strLabel = labelName;
                _init_success = true;
            }
            finally
            {
                if (!_init_success)
                    DestroyObject();
            }
        }

        /// <summary>
        /// The cast truncates toward zero, so -0.7 reads as 0 and 3.9 reads as 3.
        /// </summary>
        public int GetMinX()
        {
            return (int)m_dMinX;
        }

        public int GetMaxX()
        {
            return (int)m_dMaxX;
        }

        public int GetMinY()
        {
            return (int)m_dMinY;
        }

        public int GetMaxY()
        {
            return (int)m_dMaxY;
        }

        /// <summary>
        /// The returned text carries an added reference, which callers such as gtLabelStorage.Add
        /// and gtLabelManager.Draw release when they are done with it.
        /// </summary>
        public gtString GetLabelText()
        {
            var result=m_strLabel; if (result != null) result.AddReference(); return m_strLabel;
        }

        public gtPoint GetCenterPoint()
        {
            return null;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool IsOverlapping(gtLabelItem item)
        {
            // m_inside only asks whether one of the second rectangle's edges lies inside the first
            // rectangle's range, so it is tried in both orders. A small box wholly inside a larger
            // one fails one order but passes the other.
            bool test = m_inside(this, item);

            if (!test)
                test = m_inside(item, this);
            
            return test;
        }

        public void AddOfs(double deltaX, double deltaY)
        {
            m_dMinX += deltaX;
            m_dMaxX += deltaX;
            m_dMinY += deltaY;
            m_dMaxY += deltaY;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        private bool m_inside(gtLabelItem item1,gtLabelItem item2)
        {
            // Example: item1 spans X 0..10 and item2 spans X 5..20; the min edge 5 lies in 0..10,
            // so test1 holds. If item2 spans X 12..20, neither 12 nor 20 lies in 0..10, and the
            // result is false without checking Y.
            bool test1 = false;

            int v1x = (int)item1.m_dMinX;
            int v2x = (int)item2.m_dMinX;

            if (v1x <= v2x && (int)item1.m_dMaxX >= v2x)
                test1 = true;
            else
            {
                int v2x2 = (int)item2.m_dMaxX;

                if (v1x <= v2x2 && (int) item1.m_dMaxX >= v2x2)
                    test1 = true;
            }

            bool test2 = false;

            // Y is checked the same way, and only after X has passed. Both comparisons are
            // inclusive, so edges that merely touch count as overlapping.
            if (test1)
            {
                int v1y = (int)item1.m_dMinY;
                int v2y = (int)item2.m_dMinY;

                if (v1y <= v2y && (int)item1.m_dMaxY >= v2y)
                    test2 = true;
                else
                {
                    int v2y2 = (int)item2.m_dMaxY;

                    if (v1y <= v2y2 && (int)item1.m_dMaxY >= v2y2)
                        test2 = true;
                }
            }

            return test2;
        }

        public void DestroyLabelItem()
        {
            // Runtime finalization is suppressed and Finalize runs at once, so cleanup happens at
            // this call instead of later through the collector.
            GC.SuppressFinalize(this);
            Finalize();
            return;
        }
    }

}
