using System;

namespace GpsViewNET
{
    partial class gtViewer
    {
        /**<summary>
          The factory methods insert the new object in the active layer, on the current map, and
          return it with the creator's reference; without layers (before Open, Merge or GetMapLib)
          they make nothing and return null.
          </summary>
         */
        private gtDrawObject m_new_object(gtDrawObject obj)
        {
            if (m_err_num != 0)
                m_clear_err0();
            if (m_layers == null)
                return null;
            m_iModifications++;
            m_layers.InsertObjectInActiveLayer(obj);
            obj.SetMap(m_map);
            return obj;
        }

        public gtEllipse NewEllipse()
        {
            return m_layers != null ? (gtEllipse)m_new_object(new gtEllipse()) : null;
        }

        public gtRectangle NewRectangle()
        {
            return m_layers != null ? (gtRectangle)m_new_object(new gtRectangle()) : null;
        }

        public gtLabel NewLabel()
        {
            return m_layers != null ? (gtLabel)m_new_object(new gtLabel()) : null;
        }

        public gtMapShape NewMapShape(gtShape shape)
        {
            return m_layers != null ? (gtMapShape)m_new_object(new gtMapShape(shape, false)) : null;
        }

        /**<summary>
          NewIcon makes an icon that shows the library icon of that name; an unknown name is an
          error.
          </summary>
         */
        public gtIcon NewIcon(gtString name)
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtIcon pLibIcon = m_maplib != null ? m_maplib.GetIconByName(name) : null;
            if (pLibIcon == null)
            {
                m_set_err(GT_ERR_INDEX, "no icon named " + (name != null ? name.NETGetString() : ""));
                return null;
            }
            gtIcon pIcon = new gtIcon(name);
            pIcon.CopyIcon(pLibIcon);
            if (!System.Environment.HasShutdownStarted && pLibIcon.ReleaseObject() == 0)
                pLibIcon.DeleteIcon();
            if (m_copy_err(pIcon) != 0)
                return null;
            return (gtIcon)m_new_object(pIcon);
        }

        /**<summary>
          NewMapShapeFile puts the shape file in the named layer, which must exist, or else in the
          active layer. Without a map the shape file gets a blank map scaled to show all of it.
          </summary>
         */
        public gtMapShapeFile NewMapShapeFile(gtShapeFile pShapeFile, gtString layerName)
        {
            if (m_err_num != 0)
                m_clear_err0();
            if (m_layers == null)
                return null;
            gtLayer pLayer = null;
            if (layerName != null)
            {
                pLayer = m_layers.GetLayerByName(layerName);
                if (pLayer == null)
                {
                    m_set_err(GT_ERR_INDEX, "no layer named " + layerName.NETGetString());
                    return null;
                }
            }
            if (m_map == null)
                m_map = new gtMap();
            if (m_map.IsBlankmap())
                m_setDefaultScale(pShapeFile);
            gtMapShapeFile pMapShapeFile = new gtMapShapeFile(pShapeFile);
            m_iModifications++;
            if (pLayer != null)
            {
                pLayer.InsertObject(pMapShapeFile, -1);
                if (!System.Environment.HasShutdownStarted && pLayer.ReleaseObject() == 0)
                    pLayer.Destroy();
            }
            else
                m_layers.InsertObjectInActiveLayer(pMapShapeFile);
            pMapShapeFile.SetMap(m_map);
            pMapShapeFile.MapRescaled();
            return pMapShapeFile;
        }

        /**<summary>
          Position2Point gives the point, in the map's zoomed and rotated pixels, where the
          position lies; Point2Position is its reverse. GetLeft and GetTop give the viewer's
          top left corner in the same pixels.
          </summary>
         */
        public gtPoint Position2Point(gtPosition a)
        {
            if (m_err_num != 0)
                m_clear_err0();
            return m_map != null ? m_map.ToPoint(a) : null;
        }

        public gtPosition Point2Position(gtPoint a)
        {
            if (m_err_num != 0)
                m_clear_err0();
            return m_map != null ? m_map.ToPosition(a) : null;
        }

        /**<summary>
          SetZoomByBoundingBox centres the viewer on the box and zooms so that all of it shows.
          The box is given in the template's grid (longitude and latitude without one), by two
          corner positions, or by two points.
          </summary>
         */
        public void SetZoomByBoundingBox(double minX, double maxX, double minY, double maxY, gtPosition template)
        {
            gtPosition pUpperLeft = template != null ? template.Copy() : new gtPosition(true);
            gtPosition pLowerRight = pUpperLeft.Copy();
            pUpperLeft.SetCoordinates(minX, maxY);
            pLowerRight.SetCoordinates(maxX, minY);
            SetZoomByBoundingBox(pUpperLeft, pLowerRight);
        }

        public void SetZoomByBoundingBox(gtPosition upperLeft, gtPosition lowerRight)
        {
            if (m_err_num != 0)
                m_clear_err0();
            if (m_map != null && upperLeft != null && lowerRight != null)
                SetZoomByBoundingBox(m_map.ToPoint(upperLeft), m_map.ToPoint(lowerRight));
        }

        public void SetZoomByBoundingBox(gtPoint upperLeft, gtPoint lowerRight)
        {
            if (m_err_num != 0)
                m_clear_err0();
            if (m_map == null || upperLeft == null || lowerRight == null)
                return;
            double width = Math.Abs(lowerRight.GetDoubleX() - upperLeft.GetDoubleX());
            double height = Math.Abs(lowerRight.GetDoubleY() - upperLeft.GetDoubleY());
            gtPoint pCentre = new gtPoint((upperLeft.GetDoubleX() + lowerRight.GetDoubleX()) / 2, (upperLeft.GetDoubleY() + lowerRight.GetDoubleY()) / 2);
            gtPosition pPosition = m_map.ToPosition(pCentre);
            if (width > 0 && height > 0)
                SetZoom(m_dQueuedZoom * Math.Min(GetWidth() / width, GetHeight() / height));
            if (pPosition != null)
                SetPosition(pPosition);
        }

        /**<summary>
          SetZoom is queued for the drawing thread like the rotation; the map's zoom becomes it.
          </summary>
         */
        public new void SetZoom(double zoom)
        {
            if (m_err_num != 0)
                m_clear_err0();
            m_dQueuedZoom = zoom;
            m_thread.Queue(1, -1, zoom, null);
        }

        public gtLayers GetLayers()
        {
            if (m_err_num != 0)
                m_clear_err0();
            if (m_layers != null)
                m_layers.AddReference();
            return m_layers;
        }

        public void SetBackground(gtBrush v)
        {
            if (m_err_num != 0)
                m_clear_err0();
            if (m_map != null)
            {
                m_map.SetBackground(v);
                m_iModifications++;
            }
        }

        /**<summary>
          ActiveLayer makes the layer of that name the active one, where new objects go,
          creating it when there is none.
          </summary>
         */
        public gtLayer ActiveLayer(gtString name)
        {
            if (m_err_num != 0)
                m_clear_err0();
            return m_layers != null ? m_layers.ActiveLayer(name) : null;
        }

        /**<summary>
          ActiveMapData makes the library's map of that name the one shown, and puts every object
          on it.
          </summary>
         */
        public gtMap ActiveMapData(gtString name)
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtMap pMap = m_maplib != null ? m_maplib.GetMapByName(name) : null;
            if (pMap != null && pMap != m_map)
            {
                gtMap pOld = m_map;
                m_map = pMap;
                pMap.AddReference();
                if (pOld != null && !System.Environment.HasShutdownStarted && pOld.ReleaseObject() == 0)
                    pOld.Destroy();
                pMap.SetScaled(true);
                pMap.SetScaleDirty(true);
                m_layers.Lock();
                gtDrawObject pObject = m_layers.GetLastObject();
                while (pObject != null)
                {
                    pObject.SetMap(pMap);
                    if (!System.Environment.HasShutdownStarted && pObject.ReleaseObject() == 0)
                        pObject.Destroy();
                    pObject = m_layers.GetPrevObject();
                }
                m_layers.Unlock();
                m_iModifications++;
                m_setBitmapDirty(true);
            }
            return pMap;
        }

        /**<summary>
          m_draw_error shows the error of an object that failed to draw in a label at the
          viewer's position.
          </summary>
         */
        private unsafe void m_draw_error(gtDrawObject pObject)
        {
            if (m_error_label != null)
                return;
            gtLabel pLabel = new gtLabel();
            sbyte* desc = pObject.GetErrDesc();
            gtString pText = new gtString(desc != null ? new string(desc) : "error " + pObject.GetErrNum());
            pLabel.SetText(pText);
            pLabel.SetMap(m_map);
            pLabel.SetPosition(m_pQueuedPosition);
            m_layers.InsertObjectInActiveLayer(pLabel);
            m_error_label = pLabel;
        }
    }
}
