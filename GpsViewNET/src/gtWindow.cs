/*
 * Stores a rectangle as left, top, width and height, with right and bottom derived as inclusive
 * edges. Compare tests exact equality, Overlaps tests intersection on those inclusive edges, and
 * SetInside clips the rectangle in place to a frame.
 */
using System;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
    partial class gtWindow : gtObject
    {
        int m_left = 0;
        int m_top = 0;
        int m_width = 0;
        int m_height = 0;

        public gtWindow(int left,int top,int width,int height)
        {
            bool fConstruct = false;

            try
            {
                m_left = left;
                m_top = top;
                m_width = width;
                m_height = height;

                fConstruct = true;
            }
            finally
            {
                if (fConstruct == false)
                    DestroyObject();
            }
        }

        public gtWindow()
        {
            bool fConstruct = false;

            try
            {
                m_height = 0;
                m_width = 0;
                m_top = 0;
                m_left = 0;

                fConstruct = true;
            }
            finally { if (fConstruct == false) DestroyObject(); }
        }

        /* Set Functions */

        public void SetLeft(int left)
        {
            m_left = left;
        }

        public void SetTop(int top)
        {
            m_top = top;
        }

        public void SetWidth(int width)
        {
            m_width = width;
        }

        public void SetHeight(int height)
        {
            m_height = height;
        }

        /* Get Functions */
        public int GetLeft()
        {
            return m_left;
        }

        public int GetTop()
        {
            return m_top;
        }

        public int GetWidth()
        {
            return m_width;
        }

        public int GetHeight()
        {
            return m_height;
        }

        public int GetRight()
        {
            // The edge is inclusive: left 5 and width 10 give right 14.
            return (m_width + m_left - 1);
        }

        public int GetBottom()
        {
            return (m_height + m_top - 1);
        }

        public void SetBounds(int left, int top, int width, int height)
        {
            m_left = left;
            m_top = top;
            m_width = width;
            m_height = height;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool Compare(gtWindow a)
        {
            int lTmp;
            bool fVal = false;

            // A null argument gives false.
            if (a != null)
            {
                if ((m_left == a.m_left)
                && (m_top == a.m_top)
                && (m_width == a.m_width)
                && (m_height == a.m_height))
                    lTmp = 1;
                else
                    lTmp = 0;

                fVal = lTmp != 0;
            }
            return fVal;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool Overlaps(gtWindow a)
        {
            int lTmp;
            // Edges are inclusive: a window spanning 0..9 overlaps one that starts at 9 with width
            // 5 at column 9, but not one that starts at 10. The argument must not be null.
            lTmp = ((m_left <= a.m_left + a.m_width - 1) && (a.m_left <= m_left + m_width - 1) && (m_top <= a.m_top + a.m_height - 1) && (a.m_top <= m_top + m_height - 1)) ? 1 : 0;
            return lTmp != 0;
        }

        public void SetInside(gtWindow frame)
        {
            /* Set the gtWindow to inside the passed rect */

            int frame_left = frame.m_left;
            // Moving the left edge in shrinks the width by the same amount: left 5 and width 20
            // inside a frame at left 10 become left 10 and width 15.
            if (m_left < frame_left)    /* m_left is outside frame */
            {
                m_width = m_left - frame_left + m_width;
                m_left = frame_left;
            }

            int frame_top = frame.m_top;
            if (m_top < frame_top)  /* m_top is outside frame */
            {
                m_height = m_top - frame_top + m_height;
                m_top = frame_top;
            }

            // Continuing the example with frame width 10: the right edge 24 is past the frame's
            // 19, so the width becomes 10 - 10 + 10 = 10 and the window spans 10..19.
            if ((m_left + m_width - 1) > (frame.m_left + frame.m_width - 1)) /* width is outside frame */
            {
                // A window lying wholly right of the frame gets a non-positive width: left 30 in a
                // frame spanning 10..19 gives 10 - 30 + 10 = -10.
                m_width = frame.m_left - m_left + frame.m_width;
            }

            if ((m_top + m_height - 1) > (frame.m_top + frame.m_height - 1)) /* height is outside frame */
            {
                m_height = frame.m_top - m_top + frame.m_height;
            }
        }

        public void DestroyWindow()
        {
            // Suppressing first keeps the collector from running Finalize again after this direct
            // call.
            GC.SuppressFinalize(this);
            this.Finalize();
        }
    }
}
