using System;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
    internal partial class gtMapShape
    {
        /// <summary>
        /// The object drawn at every node that has no node object of its own; null draws none.
        /// </summary>
        public void SetNodeTemplate(gtDrawObject pTemplate)
        {
            if (m_err_num != 0)
                m_clear_err0();
            if (pTemplate != null)
                pTemplate.AddReference();
            if (m_pNodeTemplate != null && !System.Environment.HasShutdownStarted && m_pNodeTemplate.ReleaseObject() == 0)
                m_pNodeTemplate.DestroyDrawObject();
            m_pNodeTemplate = pTemplate;
            SetDirty(true);
        }

        /// <summary>
        /// Draws the object at the node of that ID instead of the template; null removes it.
        /// </summary>
        public void SetNodeObject(int iNodeID, gtDrawObject pObject)
        {
            if (m_err_num != 0)
                m_clear_err0();
            m_pNodeObjectList.Remove(iNodeID);
            if (pObject != null)
            {
                gtMessage pMessage = new gtMessage();
                pMessage.SetParam(pObject);
                pMessage.SetHandle(iNodeID);
                m_pNodeObjectList.Insert(pMessage, -1, false);
                if (!System.Environment.HasShutdownStarted && pMessage.ReleaseObject() == 0)
                    pMessage.DestroyMessage();
            }
            m_bNodeObjectUsed = m_pNodeObjectList.Count() > 0;
            SetDirty(true);
        }

        /// <summary>
        /// A map shape is hit where it is drawn: within half its pen's width of a part's line, in a
        /// part that its brush fills, or on the object drawn at a node. The nodes' points are worked
        /// out first if the shape changed or was never placed.
        /// </summary>
        [return: MarshalAs(UnmanagedType.U1)]
        public override unsafe bool IsInside(gtPoint a)
        {
            if (m_err_num != 0)
                m_clear_err0();
            bool bInside = false;
            m_pGtShape.LockObject();
            if (!m_bInit || m_is_modified())
                m_calc_mapshape_dimension();
            m_save_shape_state();
            int x = a.GetX(), y = a.GetY(), n = 0;
            float halfThickness = (float)m_pen.GetWidth() * 0.5f;
            bool bFilled = !m_brush.GetTransparent();
            int iParts = m_pGtShape.GetPartCount();
            for (int iPart = 0; iPart < iParts && iPart < m_iMaxParts && !bInside; iPart++)
            {
                int iCount = (int)m_pVerticesNumber[iPart];
                bool bInFill = false;
                m_pGtShape.SetPartIndex(iPart);
                for (int i = 0; i < iCount && !bInside; i++)
                {
                    // the line from the node before (a filled part is closed from its last node)
                    tagPOINT p = m_pPointList[n + i], q = m_pPointList[n + (i + iCount - 1) % iCount];
                    bInside = (i > 0 || bFilled) && m_near_line(p, q, x, y, halfThickness);
                    if ((p.y > y) != (q.y > y) && x < q.x + (float)(p.x - q.x) * (y - q.y) / (p.y - q.y))
                        bInFill = !bInFill;
                    m_pGtShape.SetNodeIndex(i);
                    gtDrawObject pDrawObject = m_node_object();
                    if (pDrawObject == null)
                        continue;
                    pDrawObject.SetPoint(p.x, p.y);
                    bInside |= pDrawObject.GetLeft() <= x && x <= pDrawObject.GetRight() && pDrawObject.GetTop() <= y && y <= pDrawObject.GetBottom();
                    pDrawObject.SetPosition(null);
                    if (!System.Environment.HasShutdownStarted)
                    if (pDrawObject.ReleaseObject() == 0)
                        pDrawObject.DestroyDrawObject();
                }
                bInside |= bFilled && bInFill;
                n += iCount;
            }
            m_restore_shape_state();
            m_pGtShape.UnlockObject();
            return bInside;
        }

        /// <summary>
        /// Whether (x, y) lies within halfThickness of the line from p to q, measured as gtLine
        /// measures a line: across its longer axis, between its ends.
        /// </summary>
        private static bool m_near_line(tagPOINT p, tagPOINT q, int x, int y, float halfThickness)
        {
            float dx = q.x - p.x, dy = q.y - p.y;
            if (Math.Abs(dx) > Math.Abs(dy))
                return Math.Min(p.x, q.x) <= x && x <= Math.Max(p.x, q.x) && Math.Abs(p.y + dy / dx * (x - p.x) - y) <= halfThickness;
            return dy != 0 && Math.Min(p.y, q.y) <= y && y <= Math.Max(p.y, q.y) && Math.Abs(p.x + dx / dy * (y - p.y) - x) <= halfThickness;
        }

        /// <summary>
        /// A map shape can be placed on a map whose template it can be turned into: a pixel shape
        /// always, another shape when the map has a scale.
        /// </summary>
        private bool m_check_state(gtPosition pShapePosition, gtPosition pPosition, bool pixel_shape)
        {
            return pixel_shape || (m_map != null && pShapePosition != null);
        }

        /// <summary>
        /// Works out the point of every node in the map's pixels, part by part, and the box around
        /// them, which becomes the object's place and size (moved by its offset). Nothing happens
        /// without a map.
        /// </summary>
        private unsafe void m_calc_mapshape_dimension()
        {
            if (m_map == null || m_pGtShape == null)
                return;
            m_save_shape_state();
            int iParts = m_pGtShape.GetPartCount();
            int iNodes = m_pGtShape.GetTotalNodeCount();
            if (iNodes > m_iMaxNodes || iParts > m_iMaxParts)
                SetSize(iNodes, iParts);
            bool pixel_shape = m_pGtShape.GetPixelShape();
            int minX = int.MaxValue, minY = int.MaxValue, maxX = int.MinValue, maxY = int.MinValue;
            int n = 0;
            for (int iPart = 0; iPart < iParts; iPart++)
            {
                m_pGtShape.SetPartIndex(iPart);
                int iCount = m_pGtShape.GetNodeCount();
                for (int iNode = 0; iNode < iCount && n < m_iMaxNodes; iNode++, n++)
                {
                    m_pGtShape.SetNodeIndex(iNode);
                    int x, y;
                    if (pixel_shape)
                    {
                        x = (int)m_pGtShape.GetX();
                        y = (int)m_pGtShape.GetY();
                    }
                    else
                    {
                        gtPosition pPosition = m_pGtShape.GetPosition();
                        gtPoint pPoint = m_map.ToPoint(pPosition);
                        x = pPoint != null ? pPoint.GetX() : 0;
                        y = pPoint != null ? pPoint.GetY() : 0;
                    }
                    m_pPointList[n].x = x + GetOffsetX();
                    m_pPointList[n].y = y + GetOffsetY();
                    minX = Math.Min(minX, m_pPointList[n].x);
                    minY = Math.Min(minY, m_pPointList[n].y);
                    maxX = Math.Max(maxX, m_pPointList[n].x);
                    maxY = Math.Max(maxY, m_pPointList[n].y);
                }
                m_pVerticesNumber[iPart] = (uint)iCount;
            }
            if (n > 0)
                m_restore_shape_state();
            else
                minX = minY = maxX = maxY = 0;
            SetLeft(minX);
            SetTop(minY);
            SetWidth(maxX - minX);
            SetHeight(maxY - minY);
            m_iModifiedCount = m_pGtShape.GetModifiedCount();
            m_bInit = true;
        }

        /// <summary>
        /// Draws each part as a filled polygon when the brush is not transparent, else as a line
        /// through its nodes, and then the node template or node objects at the nodes.
        /// </summary>
        public override unsafe void Draw(gtDrawHandle a, gtWindow b, gtThreadDrawing c)
        {
            if (m_pGtShape == null)
                return;
            // Objects at the nodes (labels) are drawn on the map control's thread, and so is the
            // shape with them: its lock is held while they draw.
            if (c != null && (m_pNodeTemplate != null || m_bNodeObjectUsed) && c.OnControlThread(() => Draw(a, b, null)))
                return;
            m_pGtShape.LockObject();
            if (!m_bInit || m_is_modified())
                m_calc_mapshape_dimension();
            int n = 0;
            int iParts = m_pGtShape.GetPartCount();
            for (int iPart = 0; iPart < iParts && iPart < m_iMaxParts && !GetAbortDraw(); iPart++)
            {
                int iCount = (int)m_pVerticesNumber[iPart];
                System.Drawing.Point[] points = new System.Drawing.Point[iCount];
                for (int i = 0; i < iCount; i++, n++)
                    points[i] = new System.Drawing.Point(m_pPointList[n].x - b.GetLeft(), m_pPointList[n].y - b.GetTop());
                if (iCount > 1)
                {
                    if (m_brush.GetTransparent())
                        a.DrawPolyline(points, m_pen);
                    else
                        a.DrawPolygon(points, m_pen, m_brush);
                }
                if (m_pNodeTemplate != null || m_bNodeObjectUsed)
                {
                    m_save_shape_state();
                    m_pGtShape.SetPartIndex(iPart);
                    for (int i = 0; i < iCount; i++)
                    {
                        m_pGtShape.SetNodeIndex(i);
                        m_draw_object(a, b, points[i].X + b.GetLeft(), points[i].Y + b.GetTop(), c);
                    }
                    m_restore_shape_state();
                }
            }
            m_pGtShape.UnlockObject();
        }
    }
}
