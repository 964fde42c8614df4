/*
 * Moves an overlapping label step by step toward a centre point until it no longer collides with
 * the labels already in a gtLabelStorage, giving up after a maximum distance. The storage creates
 * this object on the first collision and passes it the centre and the maximum deviance.
 */
using System;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
    using INT_PTR = Int32;

    /////////////////////////////////////////////////////////////////////////////
    // gtLabelStarAlgorithm
    /////////////////////////////////////////////////////////////////////////////
    internal class gtLabelStarAlgorithm : gtObject
    {
        private gtPoint m_pointCenter;

        [MarshalAs(UnmanagedType.R8)]
        private double m_dMaxDev;
        
        public gtLabelStarAlgorithm()
        {
            bool _init_success = false;
            try
            {
                m_pointCenter = new gtPoint();

                m_dMaxDev = 0;

                _init_success = true;
            }
            finally
            {
                if (!_init_success)
                    DestroyObject();
            }
        }

        public void SetCenterPoint(gtPoint point)
        {
            if (point != null)
                point.AddReference();

            if (m_pointCenter != null)
            if (!System.Environment.HasShutdownStarted)
            {
                if (m_pointCenter.ReleaseObject() == 0)
                {
                    if (m_pointCenter != null) m_pointCenter.DestroyPoint();
                }
                m_pointCenter = null;
            }

            m_pointCenter = point;
        }

        public void SetMaxDeviance(double max)
        {
            m_dMaxDev = max;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool FindEmptySpace(gtLabelItem overlappingItem,gtLabelStorage storage)
        {
            bool insert = true;

            gtPoint center = m_pointCenter;

            // The search direction runs from the item's max corner toward the centre. Example: a
            // centre of (100, 100) and a max corner of (70, 60) give dev (30, 40), a pitch of 50,
            // and a step of (3, 4), which is five units long.
            double devX = (double)(center.GetX()) - overlappingItem.GetMaxX();
            double devY = (double)(center.GetY()) - overlappingItem.GetMaxY();
            double pitch = Math.Sqrt(devY * devY + devX * devX);

            double sum = 0;
            // The limit is truncated to an int. With a limit of 12 the loop runs for m = 0, 5 and
            // 10, so the item moves at most three steps, or 15 units.
            double maxDev = (int)m_dMaxDev;

            double ofsX = ((double)(devX) / pitch) * 5;
            double ofsY = ((double)(devY) / pitch) * 5;

            insert = true;

            double m = sum;
            double n = maxDev;

            while (m < n)
            {
                overlappingItem.AddOfs(ofsX, ofsY);

                // A false result means the shifted rectangle is clear. The item keeps its shifted
                // bounds either way. A true return means no clear spot was found, which also
                // happens when the limit is zero or less and no step is taken.
                insert = storage.CheckOverlapping(overlappingItem);

                m += 5;

                if (insert == false)
                    break;
            }

            return insert;
        }

        //destructor
        public void DestroyLabelStarAlgorithm()
        {
            GC.SuppressFinalize(this);
            Finalize();
            return;
        }
    }
}
