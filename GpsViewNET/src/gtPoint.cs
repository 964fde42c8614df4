/*
 * Stores a 2D coordinate as two doubles, with int and double accessors over the same fields. The
 * int constructor and int setters widen exactly, while GetX and GetY truncate, so only the double
 * getters return fractional parts. Constructors use the same try/finally guard that destroys the
 * point if assignment throws.
 */
using System;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
    partial class gtPoint : gtObject
    {
        /// <summary>
        /// A point set by SetX(3) reads back 3 from both GetX and GetDoubleX, since one field
        /// serves both.
        /// </summary>
        double m_dblX = 0;
        double m_dblY = 0;

        public gtPoint(double x, double y)
        {
            bool fConstruct = false;

            try
            {
                m_dblX = x;
                m_dblY = y;

                fConstruct = true;
            }
            finally
            {
                if (fConstruct == false)
                    DestroyObject();
            }
        }

        /// <summary>
        /// Every int converts to double exactly, so no precision is lost here.
        /// </summary>
        public gtPoint(int x, int y)
        {
            bool fConstruct = false;

            try
            {
                m_dblX = x;
                m_dblY = y;

                fConstruct = true;
            }
            finally
            {
                if (fConstruct == false)
                    DestroyObject();
            }
        }

        /// <summary>
        /// Starts at the origin, (0, 0).
        /// </summary>
        public gtPoint()
        {
            bool fConstruct = false;

            try
            {
                m_dblX = 0;
                m_dblY = 0;

                fConstruct = true;
            }
            finally
            {
                if (fConstruct == false)
                    DestroyObject();
            }
        }

        public int GetX()
        {
            // The cast truncates toward zero, so -1.7 gives -1, not -2.
            return (int)m_dblX;
        }

        public int GetY()
        {
            // Same truncation as GetX: 2.9 gives 2 and -2.9 gives -2.
            return (int)m_dblY;
        }

        public void SetX(int x)
        {
            m_dblX = (double)x;
        }

        public void SetY(int y)
        {
            m_dblY = (double)y;
        }

        /// <summary>
        /// Returns the stored value unrounded, for example 1.5 after the double constructor.
        /// </summary>
        public double GetDoubleX()
        {
            return m_dblX;
        }

        public double GetDoubleY()
        {
            return m_dblY;
        }

        /// <summary>
        /// Despite the name, this takes an int, so fractional values cannot be set here.
        /// </summary>
        public void SetDoubleX(int x)
        {
            m_dblX = x;
        }

        /// <summary>
        /// Behaves exactly like SetY.
        /// </summary>
        public void SetDoubleY(int y)
        {
            m_dblY = y;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool Compare(gtPoint v)
        {
            int lTmp;

            // Exact floating-point equality; a null argument throws.
            lTmp = ((m_dblX == v.m_dblX) && (m_dblY == v.m_dblY)) ? 1 : 0;
            return lTmp != 0;
        }

        public void DestroyPoint()
        {
            // Finalization is suppressed before Finalize is called directly, so the cleanup runs
            // once.
            GC.SuppressFinalize(this);
            this.Finalize();
        }

    }
}
