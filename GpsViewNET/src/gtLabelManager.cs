/*
 * Collects placed labels through a gtLabelStorage and paints them onto a gtDrawHandle in the style
 * of a gtLabelTemplate. Callers set the draw handle, the template and the map, each held with one
 * counted reference, size the placement area with SetSize, and let the storage fill up. Draw then
 * walks the storage in quad-tree order, drawing each label in one reused gtWindow and releasing
 * each item and its text as it goes. SetAbort lets a caller stop a draw between labels, and
 * SetBoundingBox keeps the map extent and derives a centre and a radius from it.
 */
using System;
using System.Linq;
using System.Runtime.InteropServices;

using INT_PTR = System.Int32;

using double_t = System.Double;


namespace GpsViewNET
{
///////////////////////////////////////////////////////////////////////////////
// gtLabelManager
///////////////////////////////////////////////////////////////////////////////
/// gtLabelManager class defines methods to draw labels of Shape Objects
/// These labels are usually created by Label property of ShapeLayer.
   
    internal partial class gtLabelManager : gtObject
    {
        #region Private Fields

        /// system hdc
        private gtDrawHandle m_gtDrawHandle;

        /// label template
        private gtLabelTemplate m_pLabelTemplate;

        /// current map
        private gtMap m_map;

        /// abort the algorithm in progress
         [MarshalAs(UnmanagedType.U1)]
        private bool m_bAbort;

        /// label placement parent is this
        /// (they are stored internally here until we draw them)
        /// this contains dummy gtDrawObject objects since they are not
        /// clickable
        private gtLabelStorage m_pLabelStorage;  // This contained gtLabelItem

        // temporary drawing storage
        private gtWindow m_labelWindow;

        // flags for bounding box 
        [MarshalAs(UnmanagedType.I4)]
        private int m_iWidth;

        [MarshalAs(UnmanagedType.I4)]
        private int m_iHeight;

        [MarshalAs(UnmanagedType.R8)]
        private double m_dMinX;

        [MarshalAs(UnmanagedType.R8)]        
        private double m_dMaxX;

        [MarshalAs(UnmanagedType.R8)]
        private double m_dMinY;

        [MarshalAs(UnmanagedType.R8)]
        private double m_dMaxY;

        [MarshalAs(UnmanagedType.R8)]
        private double m_dMinZ;

        [MarshalAs(UnmanagedType.R8)]
        private double m_dMaxZ;

        [MarshalAs(UnmanagedType.R8)]
        private double m_dMinM;

        [MarshalAs(UnmanagedType.R8)]
        private double m_dMaxM;

        [MarshalAs(UnmanagedType.U1)]
        private bool m_bMapGrid;

        [MarshalAs(UnmanagedType.U1)]
        private bool m_bDevSet;
        // centre of the bounding box and the largest distance from it
        private double m_dCenterX;
        private double m_dCenterY;
        private double m_dMaxDeviance;

        #endregion //Private Fields


        #region Public Methods

        /// constructor
        /// parameter iTableSize - Size of the hash table
        public gtLabelManager(int tableSise) 
        {
            // A failure inside the try makes the finally block run DestroyObject, so a half-built
            // manager is torn down.
            bool _init_success = false;
            try
            {
                m_gtDrawHandle = null;

                // tableSise becomes the size of the storage's hash table, which is used to reject
                // labels whose text has already appeared.
                m_pLabelStorage = new gtLabelStorage(tableSise);

                // One window is created here, and its position and size are rewritten for every
                // label drawn instead of making a new window each time.
                m_labelWindow = new gtWindow(0, 0, 0, 0);

                m_map = null;
                m_iWidth = 0;
                m_iHeight = 0;
                m_bAbort = false;
                m_pLabelTemplate = null;

                m_gtDrawHandle = null;

                _init_success = true;
            }
            finally
            {
                if (!_init_success)
                    DestroyObject();
            }
        }

        /// <summary>
        /// SetLabelTemplate and SetDrawHandle must be called first, because both fields are
        /// dereferenced without a null check.
        /// </summary>
        public void Draw()
        {
            gtLabelItem pItem = m_pLabelStorage.First();

            // Each getter hands back an added reference, and all three are released after the
            // loop.
            gtTextFont gTextFont = m_pLabelTemplate.GetTextFont();
            gtPen gPen = m_pLabelTemplate.GetBorder();

            gtBrush gBrush = m_pLabelTemplate.GetBackground();

            // The brush is the template's own object, so this sets transparency on the brush the
            // template keeps.
            gBrush.SetTransparent(m_pLabelTemplate.GetTransparent());


            if (pItem!=null)
            do
            {
                // abort was called or something
                if (m_bAbort)
                {
                    // On abort the current item is released before leaving, just as after a normal
                    // draw; later items are never fetched.
                    if (pItem != null) 
                    if (!System.Environment.HasShutdownStarted)
                    if (pItem.ReleaseObject() == 0)
                        pItem.DestroyLabelItem();
                    break;
                }

                // Example: an item spanning X 10..50 and Y 20..35 gives a window at left 10, top
                // 20, with width 40 and height 15.
                m_labelWindow.SetLeft(pItem.GetMinX());
                m_labelWindow.SetTop(pItem.GetMinY());
                m_labelWindow.SetWidth(pItem.GetMaxX() - pItem.GetMinX());
                m_labelWindow.SetHeight(pItem.GetMaxY() - pItem.GetMinY());

                gtString pString = pItem.GetLabelText();

                // draw now
                m_gtDrawHandle.DrawLabel(m_labelWindow, pString, gTextFont, 0, 0, gPen, gBrush, true);

                // release reference to item
                if (pItem != null)
                if (!System.Environment.HasShutdownStarted)
                if (pItem.ReleaseObject() == 0)
                    pItem.DestroyLabelItem();

                // The text came from GetLabelText with an added reference and is released once it
                // has been drawn.
                if (pString != null)
                if (!System.Environment.HasShutdownStarted)
                if (pString.ReleaseObject() == 0)
                    pString.DestroyString();

                // Next continues the traversal begun by First over the whole storage area, and a
                // null result ends the loop.
                pItem = m_pLabelStorage.Next();

            } while (pItem != null);


            // The three style objects are released once, whether the loop ran to the end, stopped
            // on abort, or never started because the storage was empty.
            if (gBrush != null)
            if (!System.Environment.HasShutdownStarted)
            if (gBrush.ReleaseObject() == 0)
                gBrush.DestroyBrush();

            if (gPen != null)
            if (!System.Environment.HasShutdownStarted)
            if (gPen.ReleaseObject() == 0)
                gPen.DestroyPen();

            if (gTextFont != null)
            if (!System.Environment.HasShutdownStarted)
            if (gTextFont.ReleaseObject() == 0)
                gTextFont.DestroyTextFont();
        }

        /// <summary>
        /// The new handle gains its reference before the old one is released, so passing in the
        /// handle already held does not let its count drop to zero and destroy it. During runtime
        /// shutdown the old handle is not released, only replaced.
        /// </summary>
        public void SetDrawHandle(gtDrawHandle draw_handle)
        {
            if (draw_handle != null)
                draw_handle.AddReference();

            if (m_gtDrawHandle != null)
            if (!System.Environment.HasShutdownStarted)
            {
                if (m_gtDrawHandle.ReleaseObject() == 0)
                {
                    if (m_gtDrawHandle != null) m_gtDrawHandle.DestroyDrawHandle();
                }
                m_gtDrawHandle = null;
            }

            m_gtDrawHandle = draw_handle;
        }

        /// <summary>
        /// Same order as SetDrawHandle: the new template is referenced first and the old one
        /// released second.
        /// </summary>
        public void SetLabelTemplate(gtLabelTemplate templateLabel)
        {
            if (templateLabel != null)
                templateLabel.AddReference();

            if (m_pLabelTemplate != null)
            if (!System.Environment.HasShutdownStarted)
            {
                if (m_pLabelTemplate.ReleaseObject() == 0)
                {
                    if (m_pLabelTemplate != null) m_pLabelTemplate.DestroyLabelTemplate();
                }
                m_pLabelTemplate = null;
            }

            m_pLabelTemplate = templateLabel;
        }

        /// <summary>
        /// Same counted replacement as SetDrawHandle; passing null clears the map.
        /// </summary>
        public void SetMap(gtMap map)
        {
            if (map != null)
                map.AddReference();

            if (m_map != null)
            if (!System.Environment.HasShutdownStarted)
            {
                if (m_map.ReleaseObject() == 0)
                {
                    if (m_map != null) m_map.DestroyMap();
                }
                m_map = null;
            }

            m_map = map;
        }
        
        /// <summary>
        /// Clears both the placed items and the remembered label texts, so the next round starts
        /// empty.
        /// </summary>
        public void Clear()
        {
            m_pLabelStorage.Clear();
        }
        
        
        public void SetBoundingBox(double dMinX, double dMaxX, double dMinY, double dMaxY, 
            double dMinZ, double dMaxZ, double dMinM, double dMaxM, [MarshalAs(UnmanagedType.U1)] bool mapGrid)
        {
            m_dMinX = dMinX;
            m_dMaxX = dMaxX;
            m_dMinY = dMinY;
            m_dMaxY = dMaxY;
            m_dMinZ = dMinZ;
            m_dMaxZ = dMaxZ;
            m_dMinM = dMinM;
            m_dMaxM = dMaxM;
            m_bMapGrid = mapGrid;

            // Example: X 0..60 and Y 0..80 give a centre of (30, 40); the diagonal is 100, so the
            // deviance becomes 50.
            m_calcCenterPoint();

            // The deviance is recomputed only while m_bDevSet is false. Z, M and the grid flag are
            // stored but play no part in the centre or the deviance.
            if (!m_bDevSet)
                m_calcMaxDeviance();
        }
        
        /// <summary>
        /// Only the storage's placement area changes; m_iWidth and m_iHeight here stay untouched.
        /// The storage reads this size when it first builds its quad tree.
        /// </summary>
        public void SetSize(int width, int height)
        {
            if (m_pLabelStorage != null)
                m_pLabelStorage.SetSize(width, height);
        }

        // manage abort procedure
        public void SetAbort([MarshalAs(UnmanagedType.U1)] bool v)
        {
            // Draw checks this flag before each label, so a draw in progress stops at the next
            // label.
            m_bAbort = v;
        }
        
        private void m_calcCenterPoint()
        {
            m_dCenterX = (m_dMinX + m_dMaxX) / 2;
            m_dCenterY = (m_dMinY + m_dMaxY) / 2;
        }

        // half the diagonal of the bounding box
        private void m_calcMaxDeviance()
        {
            m_dMaxDeviance = Math.Sqrt((m_dMaxX - m_dMinX) * (m_dMaxX - m_dMinX) + (m_dMaxY - m_dMinY) * (m_dMaxY - m_dMinY)) / 2;
        }

        /// <summary>
        /// destructor
        /// </summary>
        public void DestroyLabelManager()
        {
            // Suppresses later finalization and runs Finalize now.
            GC.SuppressFinalize(this);
            Finalize();
            return;
        }

        #endregion //Public Methods
    }
}
