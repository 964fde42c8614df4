/*
 * Wraps a shape file as a map layer that draws each of its shapes through one reusable map shape,
 * with defaults picked by shape type and an optional label manager and node template. The
 * constructor takes a reference on the shape file and sets up the map shape, label objects and
 * type-based pen, brush or node template. The first Draw, or any MapRescaled, projects the file's
 * bounding box into map pixels to set the layer's place, size and units-per-pixel. Objects the
 * layer holds are reference counted: setters add a reference to the new object before releasing
 * the old one, getters hand out an extra reference, and Close releases everything. Changes bump a
 * modification counter, which GetDirty compares against the count last marked as seen.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using GpsToolsNET;
using GpsToolsNET.Exceptions;
using GpsDrawNET;
using GpsShapeNET;
#pragma warning disable 1591, 1574, 0108

namespace GpsViewNET
{
    internal class gtMapShapeFile : gtDrawObject
    {      
        /// <summary>
        /// The layer takes its own reference on the given shape file and keeps it until Close.
        /// Polygon files get an opaque blue brush with a black pen, point and multipoint files get
        /// a 1 by 1 ellipse as node template and a pen of width 0, and arc files get a black pen.
        /// Other type codes keep the base defaults. If any step throws, bConstructed stays false
        /// and the finally block calls DestroyObject to undo partial setup.
        /// </summary>
        public gtMapShapeFile(gtShapeFile pShapeFile) : base(7)
        {  
            bool bConstructed = false;
            try
            {
                m_pShapeFile = null;
                if (pShapeFile != null)
                {
                    (pShapeFile).AddReference();
                }
                if (((m_pShapeFile) != (null)) && (!System.Environment.HasShutdownStarted))
                {
                    if ((m_pShapeFile).ReleaseObject()==0)
                    {
                        gtShapeFile instance = m_pShapeFile;
                        if (instance!=null)
                        {
                            {
                                (instance).DestroyObject();
                            }
                        }
                    }
                    m_pShapeFile = null;
                }
                {
                    m_pShapeFile = pShapeFile;
                    m_dMinX = 0.0;
                    m_dMaxX = 0.0;
                    m_dMinY = 0.0;
                    m_dMaxY = 0.0;
                    m_dMinZ = 0.0;
                    m_dMaxZ = 0.0;
                    m_dMinM = 0.0;
                    m_dMaxM = 0.0;
                    m_pLabelManager = new gtLabelManager(100);
                    m_pLabelTemplate = new gtLabelTemplate();
                    m_dPixelResolution = 0.0;
                    m_dZoom = - 1.0;
                    SetCustomObject(true);
                    m_pNodeTemplate = null;
                    m_bResolutionIsDirty = false;
                    m_dResolution = 0.0;
                    m_iLastAskedModifications = 0;
                    m_iModifications = 0;
                    // Records the template's modification count as it stands when the layer is
                    // built.
                    iLabelTemplateModifications = (m_pLabelTemplate).GetModifiedCount();
                    SetShowLabels(false);
                    m_pMapShape = new gtMapShape(null, true);
                    {int SwitchValue=(pShapeFile).GetShapeFileType();
                        switch (SwitchValue)
                        {
                            case ShapeFileTypePolygon:
                            case ShapeFileTypePolygonZ:
                            case ShapeFileTypePolygonM:
                            {
                                gtBrush pBrush = GetBrush();
                                (pBrush).SetTransparent(false);
                                (pBrush).SetBlue(255);
                                (pBrush).SetGreen(0);
                                (pBrush).SetRed(0);
                                // The brush is released once its colours are set, and destroyed
                                // only if that drops its count to zero.
                                if (((pBrush) != (null)) && (!System.Environment.HasShutdownStarted))
                                {
                                    if ((pBrush).ReleaseObject()==0)
                                    {
                                        (pBrush).DestroyBrush();
                                    }
                                }
                  
                                gtPen pPen = GetPen();
                                (pPen).SetBlue(0);
                                (pPen).SetGreen(0);
                                (pPen).SetRed(0);
                                if (((pPen) != (null)) && (!System.Environment.HasShutdownStarted))
                                {
                                    if ((pPen).ReleaseObject()==0)
                                    {
                                        (pPen).DestroyPen();
                                    }
                                }
                            }
                  
                            break;
                            
                        case ShapeFileTypePoint:
                        case ShapeFileTypePointZ:
                        case ShapeFileTypePointM:
                        case ShapeFileTypeMultipoint:
                        case ShapeFileTypeMultipointZ:
                        case ShapeFileTypeMultipointM:
                        {
                                // SetNodeTemplate adds its own reference, so the local reference
                                // from new is released right after, leaving the layer as the
                                // holder.
                                gtEllipse pEllipse = new gtEllipse();
                                (pEllipse).SetWidth(1);
                                (pEllipse).SetHeight(1);
                                SetNodeTemplate(pEllipse);
                                if (((pEllipse) != (null)) && (!System.Environment.HasShutdownStarted))
                                {
                                    if ((pEllipse).ReleaseObject()==0)
                                    {
                                        (pEllipse).DestroyObject();
                                    }
                                }
                                gtPen pPen = GetPen();
                                (pPen).SetWidth(0);
                                if (((pPen) != (null)) && (!System.Environment.HasShutdownStarted))
                                {
                                    if ((pPen).ReleaseObject()==0)
                                    {
                                        (pPen).DestroyPen();
                                    }
                                }
                        }
                  
                        break;
                        
                        case ShapeFileTypeArc:
                        case ShapeFileTypeArcZ:
                        case ShapeFileTypeArcM:
                        {
                            gtPen pPen = GetPen();
                            (pPen).SetBlue(0);
                            (pPen).SetGreen(0);
                            (pPen).SetRed(0);
                            if (((pPen) != (null)) && (!System.Environment.HasShutdownStarted))
                            {
                                if ((pPen).ReleaseObject()==0)
                                {
                                    (pPen).DestroyPen();
                                }
                            }
                        }
                  
                            break;
                    }}
                  }
                  (m_pMapShape).SetSize(100, 10);
                // Left false so the first Draw projects the bounding box before any shape is
                // drawn.
                m_bInitialized = false;
                bConstructed=true;
            }
            finally
            {
                if (!bConstructed)
                {
                    DestroyObject();
                }
            }
        }
        /// <summary>
        /// Cancels any read in progress on the shape file first, then releases the shape file,
        /// label manager, map shape and node template in turn. Each one is destroyed only when its
        /// count reaches zero, and each field is nulled so a second Close skips it. Once runtime
        /// shutdown has started, none of these objects is released or nulled.
        /// </summary>
        public override void Close()
        {
            gtDrawObject pTemp;
            gtMapShape pMapShape;
            gtLabelManager pLabelManager;
            gtShapeFile pShapeFile;
            gtShapeFile instance = m_pShapeFile;
            if (instance != null)
            {
                {
                    (instance).Cancel();
                }
            }
            if (((m_pShapeFile) != (null)) && (!System.Environment.HasShutdownStarted))
            {
                if ((m_pShapeFile).ReleaseObject()==0)
                {
                    pShapeFile = m_pShapeFile;
                    if (pShapeFile!=null)
                    {
                        {
                            (pShapeFile).DestroyObject();
                        }
                    }
                }
                m_pShapeFile = null;
            }
            if (((m_pLabelManager) != (null)) && (!System.Environment.HasShutdownStarted))
            {
                if ((m_pLabelManager).ReleaseObject()==0)
                    {
                        pLabelManager = m_pLabelManager;
                        if (pLabelManager!=null)
                        {
                            {
                                (pLabelManager).DestroyObject();
                            }
                        }
                    }
                m_pLabelManager = null;
            }
            if (((m_pMapShape) != (null)) && (!System.Environment.HasShutdownStarted))
            {
                if ((m_pMapShape).ReleaseObject()==0)
                {
                    pMapShape = m_pMapShape;
                    if (pMapShape!=null)
                    {
                        {
                            (pMapShape).DestroyObject();
                        }
                    }
                }
                m_pMapShape = null;
            }
            if (((m_pNodeTemplate) != (null)) && (!System.Environment.HasShutdownStarted))
            {
                if ((m_pNodeTemplate).ReleaseObject()==0)
                {
                    pTemp = m_pNodeTemplate;
                    if (pTemp!=null)
                    {
                        {
                            (pTemp).DestroyObject();
                        }
                    }
                }
                    m_pNodeTemplate = null;
            }
        }
        // gets pen for border
        public gtPen GetBorder()
        {
            // A pending error number is cleared before the call goes on.
            if (m_err_num!=0)
            {
                m_clear_err0();
            }
            return GetPen();
        }
        // sets pen for border
        public void SetBorder(gtPen pen)
        {
            if (m_err_num!=0)
            {
                m_clear_err0();
            }
            SetPen(pen);
        }
        // sets background brush
        public void SetBackground(gtBrush brush)
        {
            if (m_err_num!=0)
            {
                m_clear_err0();
            }
            SetBrush(brush);
        }
        // gets the background brush
        public gtBrush GetBackground()
        {
            if (m_err_num!=0)
            {
                m_clear_err0();
            }
            return GetBrush();
        }
        // recalculates the dimensions after the map was rescaled
        public override void MapRescaled()
        {
            if (m_err_num!=0)
            {
                m_clear_err0();
            }
            // The map's scale changed, so the layer's pixel box and units-per-pixel are computed
            // again from the shape file's bounding box.
            m_recalculateDimensions();
        }
        // gets the resolution (m units per pixel)
        public double GetResolution()
        {
            // Returns the units-per-pixel found by m_recalculateDimensions, not the value given to
            // SetResolution. It is 0 until dimensions have been computed and when the box spans no
            // pixels.
            return m_dPixelResolution;
        }
        // gets the label template
        public gtLabelTemplate GetLabelTemplate()
        {
            if (m_err_num!=0)
            {
                m_clear_err0();
            }
            // The caller receives an extra reference and must release it; the layer keeps its own.
            gtLabelTemplate instance = m_pLabelTemplate;
            if (instance!=null)
            {
                (instance).AddReference();
            }
            return m_pLabelTemplate;
        }
        public gtDrawObject GetNodeTemplate()
        {
            if (m_err_num!=0)
            {
                m_clear_err0();
            }
            gtDrawObject instance = m_pNodeTemplate;
            if (instance!=null)
            {
                (instance).AddReference();
            }
            return m_pNodeTemplate;
        }
        public void SetShowLabels([MarshalAs(UnmanagedType.U1)] bool v)
        {
            if (m_err_num!=0)
            {
                m_clear_err0();
            }
            // Bumping the counter makes GetDirty report true until SetDirty(false) is called.
            m_iModifications = (m_iModifications) + 1;
            EnterLock();
            m_bShowLabels = v;
            ExitLock();
        }
        [return: MarshalAs(UnmanagedType.U1)]
        public bool GetShowLabels()
        {
            if (m_err_num!=0)
            {
                m_clear_err0();
            }
            EnterLock();
            bool bitVal = m_bShowLabels;
            ExitLock();
            return bitVal;
        }
        public override void SetAbortDraw([MarshalAs(UnmanagedType.U1)] bool v)
        {
            base.SetAbortDraw(v);
            gtShapeFile instance;
            gtLabelManager instance1;
            // Passes the abort flag to the map shape and label manager so drawing already under
            // way can stop. Setting it also cancels the shape file's read and marks the layer
            // modified.
            gtMapShape instance2 = m_pMapShape;
            if (instance2!=null)
            {
                {
                    (instance2).SetAbortDraw(v);
                }
            }
            instance1 = m_pLabelManager;
            if (instance1!=null)
            {
                {
                    (instance1).SetAbort(v);
                }
            }
            if (v)
            {
                instance = m_pShapeFile;
                if (instance!=null)
                {
                    {
                        (instance).Cancel();
                    }
                }
                m_iModifications = (m_iModifications) + 1;
            }
        }
        [return: MarshalAs(UnmanagedType.U1)]
        public override bool GetDirty()
        {
            int iVal;
            // Dirty means changes happened since the last SetDirty(false). For example, with 5
            // modifications and 3 last seen it returns true; after SetDirty(false) both are 5 and
            // it returns false.
            if (m_iLastAskedModifications == m_iModifications)
            {
                iVal = 0;
            }
            else
            {
                iVal = 1;
            }
            return (Convert.ToBoolean(iVal));
        }
        public void SetDirty([MarshalAs(UnmanagedType.U1)] bool v)
        {
            if (v)
            {
                m_iModifications = (m_iModifications) + 1;
            }
            else
            {
                // Marks every change so far as seen without losing the running count.
                m_iLastAskedModifications = m_iModifications;
            }
        }
        // sets the smallest size, in pixels, that a shape is drawn at
        public void SetResolution(double v)
        {
            if (m_err_num!=0)
            {
                m_clear_err0();
            }
            // Draw compares each shape's pixel width and height with this value.
            // m_bResolutionIsDirty records that it changed.
            m_dResolution = v;
            m_bResolutionIsDirty = true;
            m_iModifications = (m_iModifications) + 1;
        }
        // sets the label template; the layer holds a reference
        public void SetLabelTemplate(gtLabelTemplate v)
        {
            if (m_err_num!=0)
            {
                m_clear_err0();
            }
            // Adding the reference before releasing the old template keeps the count above zero
            // when the same template is set again, so it is not destroyed under the layer.
            if (v != null)
            {
                v.AddReference();
            }
            if (m_pLabelTemplate != null && !System.Environment.HasShutdownStarted && m_pLabelTemplate.ReleaseObject()==0)
            {
                m_pLabelTemplate.DestroyLabelTemplate();
            }
            m_pLabelTemplate = v;
            // The label manager is given the same template so labels follow the layer's setting.
            m_pLabelManager.SetLabelTemplate(v);
            m_iModifications = (m_iModifications) + 1;
        }
        // sets the object drawn at the nodes of point shapes
        public void SetNodeTemplate(gtDrawObject v)
        {
            if (m_err_num!=0)
            {
                m_clear_err0();
            }
            if (v != null)
            {
                v.AddReference();
            }
            // The same order as SetLabelTemplate: the new object is referenced first, then the old
            // one is released and destroyed only at a count of zero.
            if (m_pNodeTemplate != null && !System.Environment.HasShutdownStarted && m_pNodeTemplate.ReleaseObject()==0)
            {
                m_pNodeTemplate.DestroyObject();
            }
            m_pNodeTemplate = v;
            m_iModifications = (m_iModifications) + 1;
        }
        /// <summary>
        /// Draws every shape of the file whose box lies in the window and is at least the
        /// resolution in pixels (a single point always), with this layer's pen, brush and node
        /// template; an abort stops between shapes.
        /// </summary>
        public override void Draw(gtDrawHandle a, gtWindow b, gtThreadDrawing c)
        {
            // Dimensions are computed lazily. If they could not be computed earlier, for lack of a
            // map or a datum grid template, this tries again.
            if (!m_bInitialized)
            {
                m_recalculateDimensions();
            }
            // One map shape is reused for every record, taking the layer's current map, pen, brush
            // and node template before the loop starts.
            gtMapShape pMapShape = m_pMapShape;
            pMapShape.SetMap(m_map);
            pMapShape.SetPen(m_pen);
            pMapShape.SetBrush(m_brush);
            pMapShape.SetNodeTemplate(m_pNodeTemplate);
            // Reading starts from the first record on every draw.
            m_pShapeFile.Seek(0);
            gtShape pShape;
            while (!GetAbortDraw() && (pShape = m_pShapeFile.Read()) != null)
            {
                pMapShape.SetShape(pShape);
                // Recomputes the map shape's pixel box for the current shape before the size and
                // window tests.
                pMapShape.MapRescaled();
                // A shape is drawn if its width or its height reaches the resolution, or if it has
                // exactly one node, and it overlaps the window. For example, with resolution 2 a
                // shape 1 pixel wide and 3 high is drawn, while one 1 by 1 pixel with several
                // nodes is skipped.
                if ((pMapShape.GetWidth() >= m_dResolution || pMapShape.GetHeight() >= m_dResolution || pShape.GetTotalNodeCount() == 1) && pMapShape.OverlapsSegWin(b))
                {
                    pMapShape.Draw(a, b, c);
                }
                // Each shape returned by Read is released after use, whether or not it was drawn.
                if (!System.Environment.HasShutdownStarted && pShape.ReleaseObject()==0)
                {
                    pShape.DestroyShape();
                }
            }
        }
        /// <summary>
        /// The layer's place and size are the box of the shape file in the map's pixels, and its
        /// pixel resolution the shape file's units per pixel.
        /// </summary>
        private void m_recalculateDimensions()
        {
            // Returns early without setting m_bInitialized when there is no map, no datum grid
            // template, or a corner the map cannot convert to a point, so the next Draw tries
            // again.
            gtPosition pTemplate = m_pShapeFile.GetDatumGridTemplate();
            if (m_map == null || pTemplate == null)
            {
                return;
            }
            m_pShapeFile.GetBoundingBox(ref m_dMinX, ref m_dMaxX, ref m_dMinY, ref m_dMaxY, ref m_dMinZ, ref m_dMaxZ, ref m_dMinM, ref m_dMaxM);
            int left = int.MaxValue, top = int.MaxValue, right = int.MinValue, bottom = int.MinValue;
            // The four corners of the bounding box as X,Y pairs: (minX,minY), (maxX,minY),
            // (minX,maxY), (maxX,maxY).
            double[] corners = { m_dMinX, m_dMinY, m_dMaxX, m_dMinY, m_dMinX, m_dMaxY, m_dMaxX, m_dMaxY };
            for (int i = 0; i < 8; i += 2)
            {
                // Each corner is a copy of the file's position template with new coordinates, so
                // the map converts it using the file's datum and grid.
                gtPosition pCorner = pTemplate.Copy();
                pCorner.SetCoordinates(corners[i], corners[i + 1]);
                gtPoint pPoint = m_map.ToPoint(pCorner);
                if (pPoint == null)
                {
                    return;
                }
                // The pixel box is the smallest rectangle around all four projected corners,
                // because a projection need not keep the corners aligned.
                left = Math.Min(left, pPoint.GetX());
                top = Math.Min(top, pPoint.GetY());
                right = Math.Max(right, pPoint.GetX());
                bottom = Math.Max(bottom, pPoint.GetY());
            }
            // The layer's offsets shift the position only; width and height come from the
            // projected span alone.
            SetLeft(left + GetOffsetX());
            SetTop(top + GetOffsetY());
            SetWidth(right - left);
            SetHeight(bottom - top);
            // Units per pixel along X. For example, an X range of 0 to 50 units mapped to pixels
            // 10 to 110 gives 50 / 100 = 0.5. A box with zero pixel width gives 0.
            m_dPixelResolution = right > left ? (m_dMaxX - m_dMinX) / (right - left) : 0.0;
            m_pLabelManager.SetMap(m_map);
            m_bInitialized = true;
            m_iModifications = (m_iModifications) + 1;
        }
        public gtShapeFile GetShapeFile()
        {
            // Like the other getters, this hands the caller an extra reference to release.
            gtShapeFile instance = m_pShapeFile;
            if (instance != null)
            {
                {
                    (instance).AddReference();
                }
            }
            return m_pShapeFile;
        }
        /// <summary>
        /// Shape type codes from the shapefile format. The constructor switches on them, and each
        /// group of base, Z and M variants shares the same defaults.
        /// </summary>
        private const int ShapeFileTypePoint = 1;
        private const int ShapeFileTypeArc = 3;
        private const int ShapeFileTypePolygon = 5;
        private const int ShapeFileTypeMultipoint = 8;
        private const int ShapeFileTypePointZ = 11;
        private const int ShapeFileTypeArcZ = 13;
        private const int ShapeFileTypePolygonZ = 15;
        private const int ShapeFileTypeMultipointZ = 18;
        private const int ShapeFileTypePointM = 21;
        private const int ShapeFileTypeArcM = 23;
        private const int ShapeFileTypePolygonM = 25;
        private const int ShapeFileTypeMultipointM = 28;
        /// <summary>
        /// The shape file's bounding box as read by m_recalculateDimensions. Only X and Y are used
        /// to place the layer.
        /// </summary>
        private double m_dMinX;
        private double m_dMaxX;
        private double m_dMinY;
        private double m_dMaxY;
        private double m_dMinZ;
        private double m_dMaxZ;
        private double m_dMinM;
        private double m_dMaxM;
        /// <summary>
        /// Reused by Draw for every shape, so it holds only the last shape drawn.
        /// </summary>
        private gtMapShape m_pMapShape;
        private double m_dResolution;
        private double m_dZoom;
        private bool m_bResolutionIsDirty;
        private bool m_bInitialized;
        private double m_dPixelResolution;
        /// <summary>
        /// Held with a reference of the layer's own, set through SetNodeTemplate and released by
        /// Close or when it is replaced.
        /// </summary>
        private gtDrawObject m_pNodeTemplate;	
        private gtShapeFile m_pShapeFile;
        // same the the shape file and the
        // map use the same projection
        private bool m_bSameProjection;
        private gtLabelManager m_pLabelManager;
        private gtLabelTemplate m_pLabelTemplate;
        private bool m_bShowLabels;
        private int iLabelTemplateModifications;
        /// <summary>
        /// Counts changes; compared with m_iLastAskedModifications by GetDirty.
        /// </summary>
        private int m_iModifications;
        private int m_iLastAskedModifications;
    }
}
