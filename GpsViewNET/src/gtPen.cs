/*
 * Holds a pen's color, width and style, plus a counter that every setter and Copy bumps, so users
 * can compare counts to tell whether the pen changed since they last looked.
 */
using System;

namespace GpsViewNET
{
    partial class gtPen : gtObject
    {
        short m_red = 0;
        short m_green = 0;
        short m_blue = 0;
        short m_width = 1;
        int m_style = 0;
        /// <summary>
        /// Rises on every SetRed, SetGreen, SetBlue, SetWidth and Copy call, even when the value
        /// stays the same.
        /// </summary>
        int m_modified_count = 0;

        public gtPen()
        {
            // Only a body that finishes sets this, so if the body throws, finally tears down the
            // partly built pen.
            bool fConstruct = false;

            try
            {
                m_blue = 0;
                m_green = 0;
                m_red = 0;
                m_width = 1;
                m_modified_count = 0;

                m_style = 0;

                fConstruct = true;
            }
            finally
            {
                if (fConstruct == false)
                    DestroyObject();
            }
        }

        /* Get Functions    */

        public short GetRed()
        {
            return m_red;
        }

        public short GetGreen()
        {
            return m_green;
        }

        public short GetBlue()
        {
            return m_blue;
        }

        public short GetWidth()
        {
            return m_width;
        }

        /* set functions    */
        public void SetRed(short v)
        {
            m_modified_count++;
            m_red = v;
        }

        public void SetGreen(short v)
        {
            m_modified_count++;
            m_green = v;
        }

        public void SetBlue(short v)
        {
            m_modified_count++;
            m_blue = v;
        }

        public void SetWidth(short v)
        {
            m_modified_count++;
            short sTmp;
            /* width is an absolute value */
            if (v < 0)
                sTmp = (short)(0 - v);
            else
                sTmp = v;
            // A width of -3 is stored as 3.
            m_width = (short)sTmp;
        }

        public int GetStyle()
        {
            return m_style;
        }

        public void Copy(gtPen src)
        {
            // Copies only color and width; the style stays as it was, and this pen's count rises
            // by one rather than taking the source's count.
            m_modified_count++;

            m_red = src.m_red;
            m_green = src.m_green;
            m_blue = src.m_blue;
            m_width = src.m_width;
        }

        public int GetModifiedCount()
        {
            return m_modified_count;
        }

        public void DestroyPen()
        {
            GC.SuppressFinalize(this);
            this.Finalize();
        }
    }
}
