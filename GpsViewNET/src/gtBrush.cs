/*
 * Holds an RGB colour, a transparency flag and a style value for drawing, and counts how often it
 * is edited. Each setter and Copy increment m_modified_count before storing, so a caller that
 * saved GetModifiedCount earlier can tell whether anything changed since. Both constructors assign
 * fields inside a try block whose finally calls DestroyObject if an exception escaped, and
 * DestroyBrush ends the object's life directly.
 */
using System;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
    partial class gtBrush : gtObject
    {
        /// <summary>
        /// Channel values are stored exactly as passed, with no clamping or range check.
        /// </summary>
        int m_red = 0;
        int m_green = 0;
        int m_blue = 0;
        /// <summary>
        /// Brushes start out transparent, including those built from a colour.
        /// </summary>
        bool m_transparent = true;
        int m_style = 0;
        /// <summary>
        /// Counts edits, not changes: calling SetRed(5) twice on a new brush leaves the count at 2.
        /// </summary>
        int m_modified_count = 0;

        /* Constructor */
        public gtBrush()
        {
            // Stays false only if an exception escapes the try block, which makes the finally
            // block destroy the partly built brush.
            bool fConstruct = false;

            try
            {
                m_blue = 0;
                m_green = 0;
                m_red = 0;
                m_transparent = true;
                m_modified_count = 0;

                fConstruct = true;
            }
            finally
            {
                if (fConstruct == false)
                    DestroyObject();
            }
        }

        /* Constructor */
        public gtBrush(int red, int green, int blue)
        {
            bool fConstruct = false;

            try
            {
                m_red = red;
                m_green = green;
                m_blue = blue;
                // A colour alone does not make the brush opaque; SetTransparent(false) is needed
                // for that.
                m_transparent = true;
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

        /* --- Get Functions --- */
        public int GetRed()
        {
            return m_red;
        }

        public int GetGreen()
        {
            return m_green;
        }

        public int GetBlue()
        {
            return m_blue;
        }

        /* --- Set Functions --- */

        public void SetRed(int v)
        {
            m_modified_count++;
            m_red = v;
        }

        public void SetGreen(int v)
        {
            m_modified_count++;
            m_green = v;
        }

        public void SetBlue(int v)
        {
            m_modified_count++;
            m_blue = v;
        }

        /* --- Transparency Functions --- */

        [return: MarshalAs(UnmanagedType.U1)]
        public bool GetTransparent()
        {
            return m_transparent;
        }

        public void SetTransparent(
        [MarshalAs(UnmanagedType.U1)] bool v)
        {
            m_modified_count++;
            m_transparent = v;
        }

        /// <summary>
        /// Copies the colour and transparency but not the style.
        /// </summary>
        public void Copy(gtBrush src)
        {
            // Counts as one edit although four fields change; a null src throws.
            m_modified_count++;

            m_red = src.m_red;
            m_green = src.m_green;
            m_blue = src.m_blue;
            m_transparent = src.m_transparent;
        }

        /// <summary>
        /// Equal counts before and after a span of code mean no setter or Copy ran on this brush in
        /// between.
        /// </summary>
        public int GetModifiedCount()
        {
            return m_modified_count;
        }

        public int GetStyle()
        {
            return m_style;
        }

        public void DestroyBrush()
        {
            // Suppressing finalization first means the cleanup in Finalize runs once, now, and not
            // again from the garbage collector.
            GC.SuppressFinalize(this);
            this.Finalize();
        }
    }
}
