namespace GpsViewNET;
using System;

/// <summary>
/// Map pixels: the map bitmap's pixel (x, y) lies at easting or longitude
/// e = dedx * x + dedy * y + origo_e and northing or latitude n = dndx * x + dndy * y + origo_n,
/// in the grid of the map's template (degrees when it has no grid). The map is drawn zoomed and
/// rotated clockwise by r: its pixel (x, y) shows at X = zoom * (x cos r - y sin r),
/// Y = zoom * (x sin r + y cos r), which is where the points of ToPoint and the windows of
/// AssembleBitmap lie.
/// </summary>
internal partial class gtMap
{
  private void m_init()
  {
    m_name = null;
    m_file = null;
    m_file_pos = 0;
    m_projection = 0;
    m_zoom = 1.0;
    m_rotation_rads = 0.0;
    m_zone_int = -1;
    m_template = new gtPosition(true);
    m_background = new gtBrush(255, 255, 255);
    m_background.SetTransparent(false);
    m_last_background_mod_cnt = m_background.GetModifiedCount();
    m_bitmap_dirty = true;
  }

  public gtString GetName()
  {
    if (m_err_num != 0)
      m_clear_err0();
    if (m_name != null)
      m_name.AddReference();
    return m_name;
  }

  public void SetName(gtString name)
  {
    if (name != null)
      name.AddReference();
    if (m_name != null && !Environment.HasShutdownStarted && m_name.ReleaseObject() == 0)
      m_name.Dispose();
    m_name = name;
  }

  /// <summary>
  /// The position whose datum and grid the map's coordinates are in; the caller receives it
  /// with a reference.
  /// </summary>
  public gtPosition GetDatumGridTemplate()
  {
    if (m_template != null)
      m_template.AddReference();
    return m_template;
  }

  /// <summary>
  /// The size of the map bitmap in pixels.
  /// </summary>
  public gtPoint GetSize()
  {
    return new gtPoint(m_header_ex.width, m_header_ex.height);
  }

  /// <summary>
  /// Sets the scale from three positions and the map bitmap's pixels they lie at.
  /// </summary>
  public void SetScale(gtPosition pos1, gtPoint point1, gtPosition pos2, gtPoint point2, gtPosition pos3, gtPoint point3)
  {
    if (m_err_num != 0)
      m_clear_err0();
    double e1, n1, e2, n2, e3, n3;
    m_to_template(pos1, out e1, out n1);
    m_to_template(pos2, out e2, out n2);
    m_to_template(pos3, out e3, out n3);
    double x1 = point1.GetDoubleX(), y1 = point1.GetDoubleY();
    double dx2 = point2.GetDoubleX() - x1, dy2 = point2.GetDoubleY() - y1;
    double dx3 = point3.GetDoubleX() - x1, dy3 = point3.GetDoubleY() - y1;
    double det = dx2 * dy3 - dx3 * dy2;
    if (det == 0)
    {
      m_set_err(GT_ERR_STATE, "the three points lie on one line");
      return;
    }
    // Solves e - e1 = dedx * (x - x1) + dedy * (y - y1) for the other two points, and so for n.
    m_header.dedx = ((e2 - e1) * dy3 - (e3 - e1) * dy2) / det;
    m_header.dedy = ((e3 - e1) * dx2 - (e2 - e1) * dx3) / det;
    m_header.dndx = ((n2 - n1) * dy3 - (n3 - n1) * dy2) / det;
    m_header.dndy = ((n3 - n1) * dx2 - (n2 - n1) * dx3) / det;
    m_origo_e = e1 - m_header.dedx * x1 - m_header.dedy * y1;
    m_origo_n = n1 - m_header.dndx * x1 - m_header.dndy * y1;
    m_projection = 1;
    m_scale_changed = true;
    m_calc_zoom_rotation();
  }

  /// <summary>
  /// Sets a polar scale: the first position is the pole, at its pixel; the angle of the others
  /// around it follows their easting and their distance from it their northing, each fitted as a
  /// straight line.
  /// </summary>
  public void SetScalePolar(gtPosition pos1, gtPoint point1, gtPosition pos2, gtPoint point2, gtPosition pos3, gtPoint point3, gtPosition pos4, gtPoint point4)
  {
    if (m_err_num != 0)
      m_clear_err0();
    double e, n0;
    m_to_template(pos1, out e, out n0);
    double x0 = point1.GetDoubleX(), y0 = -point1.GetDoubleY();
    gtPosition[] positions = { pos2, pos3, pos4 };
    gtPoint[] points = { point2, point3, point4 };
    double se = 0, sa = 0, see = 0, sea = 0, snr = 0, snn = 0;
    for (int i = 0; i < 3; i++)
    {
      double n, dx = points[i].GetDoubleX() - x0, dy = -points[i].GetDoubleY() - y0;
      m_to_template(positions[i], out e, out n);
      double a = Math.Atan2(dy, dx);
      se += e; sa += a; see += e * e; sea += e * a;
      snr += (n - n0) * Math.Sqrt(dx * dx + dy * dy); snn += (n - n0) * (n - n0);
    }
    double d = 3 * see - se * se;
    if (d == 0 || snn == 0)
    {
      m_set_err(GT_ERR_STATE, "the points do not fix a polar scale");
      return;
    }
    m_polar.dvde = (3 * sea - se * sa) / d;
    m_polar.e0 = -((sa - m_polar.dvde * se) / 3) / m_polar.dvde;
    m_polar.drdn = snr / snn;
    m_polar.x0 = x0;
    m_polar.y0 = y0;
    m_polar.n0 = n0;
    m_projection = 2;
    m_scale_changed = true;
    m_calc_zoom_rotation();
  }

  /// <summary>
  /// The point where the position lies, or null without a position or a scale; the caller
  /// receives it.
  /// </summary>
  public unsafe gtPoint ToPoint(gtPosition pos)
  {
    if (pos == null || m_projection == 0)
      return null;
    double e, n, x, y;
    m_to_template(pos, out e, out n);
    m_to_point(e, n, &x, &y);
    return new gtPoint(x, y);
  }

  /// <summary>
  /// The position at the point, in the map's datum and grid, or null without a scale.
  /// </summary>
  public unsafe gtPosition ToPosition(gtPoint point)
  {
    if (point == null || m_projection == 0)
      return null;
    double e, n;
    m_to_position(point.GetDoubleX(), point.GetDoubleY(), &e, &n);
    gtPosition pos = m_template.Copy();
    pos.SetCoordinates(e, n);
    return pos;
  }

  /// <summary>
  /// The window of map pixels that a draw of that box covers.
  /// </summary>
  public gtWindow MakeSegWin(int left, int top, int width, int height)
  {
    return new gtWindow(left, top, width, height);
  }

  /// <summary>
  /// Where (left, top) lies in the bitmap that AssembleBitmap made last.
  /// </summary>
  public gtPoint MakeOffset(int left, int top)
  {
    gtWindow seg = m_last_viewer_seg;
    return seg != null ? new gtPoint(left - seg.GetLeft(), top - seg.GetTop()) : new gtPoint(0, 0);
  }

  /// <summary>
  /// The map as it shows in the window, zoomed and rotated; outside the map bitmap, and for a
  /// map without one, the background shows. The caller receives the bitmap with a reference.
  /// </summary>
  public gtBitmap AssembleBitmap(gtWindow win, int depth)
  {
    if (m_err_num != 0)
      m_clear_err0();
    if (m_maplib_bitmap != null && m_last_maplib_seg != null && m_last_maplib_seg.Compare(win))
    {
      m_maplib_bitmap.AddReference();
      return m_maplib_bitmap;
    }
    gtBitmap source = m_load_bitmap();
    if (m_err_num != 0)
      return null;
    if (source == null)
      source = new gtBitmap();
    source.SetBackground(m_background);
    double c = Math.Cos(m_rotation_rads), s = Math.Sin(m_rotation_rads);
    int left = win.GetLeft(), top = win.GetTop();
    gtBitmap result = source.ZoomRotate((float)((left * c + top * s) / m_zoom), (float)((top * c - left * s) / m_zoom),
      win.GetWidth(), win.GetHeight(), (float)m_zoom, (float)-m_rotation_rads, depth);
    m_free_assembled();
    result.AddReference();
    m_maplib_bitmap = result;
    win.AddReference();
    m_last_maplib_seg = win;
    win.AddReference();
    m_last_viewer_seg = win;
    return result;
  }

  /// <summary>
  /// Reads a map as gtMapLib stores it: name, datum, grid and zone of the template, projection,
  /// three positions (easting or longitude, northing or latitude) with their pixels, metadata,
  /// and the bitmap, which is read when the map is first drawn.
  /// </summary>
  public unsafe void Read(gtEncryptedFile file)
  {
    if (m_err_num != 0)
      m_clear_err0();
    SetName(gtMapLib.ReadString(file));
    short datum, grid;
    file.Read(&datum, 2);
    file.Read(&grid, 2);
    gtString zone = gtMapLib.ReadString(file);
    m_template.SetDatum(datum);
    m_template.SetGrid(grid);
    if (grid != 0)
      m_template.SetZoneStr(zone);
    m_zone_str = zone;
    int projection;
    file.Read(&projection, 4);
    double* refs = stackalloc double[12];
    file.Read(refs, 12 * 8);
    gtMetaData metadata = new gtMetaData();
    metadata.Read(file);
    SetMetaData(metadata);
    m_file_pos = file.Tell();
    BITMAPINFOHEADER header;
    file.Read(&header, 40);
    if (m_copy_err(file) != 0 || m_copy_err(metadata) != 0)
      return;
    m_header_ex.width = header.biWidth;
    m_header_ex.height = header.biHeight;
    file.AddReference();
    m_file = file;
    gtPosition[] positions = new gtPosition[3];
    gtPoint[] points = new gtPoint[3];
    for (int i = 0; i < 3; i++)
    {
      positions[i] = m_template.Copy();
      positions[i].SetCoordinates(refs[4 * i], refs[4 * i + 1]);
      points[i] = new gtPoint(refs[4 * i + 2], refs[4 * i + 3]);
    }
    if (projection == 1)
      SetScale(positions[0], points[0], positions[1], points[1], positions[2], points[2]);
  }

  /// <summary>
  /// The map's bitmap, read from the library file the first time; null for a map without one.
  /// </summary>
  private gtBitmap m_load_bitmap()
  {
    if (m_bitmap == null && m_file != null)
    {
      gtBitmap bitmap = new gtBitmap();
      bitmap.Read((gtEncryptedFile)m_file, m_file_pos);
      if (m_copy_err(bitmap) != 0)
        return null;
      m_bitmap = bitmap;
    }
    return m_bitmap;
  }

  /// <summary>
  /// Easting and northing of the position in the map's grid, or longitude and latitude in its
  /// datum when it has no grid; the position itself is left as it is.
  /// </summary>
  private void m_to_template(gtPosition pos, out double e, out double n)
  {
    gtPosition p = pos.Copy();
    if (m_template.GetGrid() != 0)
    {
      p.MakeSameGrid(m_template);
      e = p.GetEasting();
      n = p.GetNorthing();
    }
    else
    {
      p.MakeSameDatum(m_template);
      e = p.GetLongitudeDecDeg();
      n = p.GetLatitudeDecDeg();
    }
  }

  /// <summary>
  /// The factors that m_to_point and m_to_position use, from the scale, the zoom and the
  /// rotation; the cached bitmaps no longer fit.
  /// </summary>
  private void m_calc_zoom_rotation()
  {
    double c = Math.Cos(m_rotation_rads), s = Math.Sin(m_rotation_rads);
    m_rot_dedx = (m_header.dedx * c - m_header.dedy * s) / m_zoom;
    m_rot_dedy = (m_header.dedx * s + m_header.dedy * c) / m_zoom;
    m_rot_dndx = (m_header.dndx * c - m_header.dndy * s) / m_zoom;
    m_rot_dndy = (m_header.dndx * s + m_header.dndy * c) / m_zoom;
    m_rot_x0 = m_zoom * (m_polar.x0 * c + m_polar.y0 * s);
    m_rot_y0 = m_zoom * (m_polar.y0 * c - m_polar.x0 * s);
    m_rot_e0 = m_polar.dvde != 0 ? m_polar.e0 + m_rotation_rads / m_polar.dvde : m_polar.e0;
    m_rot_n0 = m_polar.n0;
    m_rot_dvde = m_polar.dvde;
    m_rot_drdn = m_polar.drdn * m_zoom;
    m_free_assembled();
  }

  /// <summary>
  /// Drops the bitmap that AssembleBitmap made last, and its window.
  /// </summary>
  private void m_free_assembled()
  {
    if (m_maplib_bitmap != null && !Environment.HasShutdownStarted && m_maplib_bitmap.ReleaseObject() == 0)
      m_maplib_bitmap.Dispose();
    m_maplib_bitmap = null;
    if (m_last_maplib_seg != null && !Environment.HasShutdownStarted && m_last_maplib_seg.ReleaseObject() == 0)
      m_last_maplib_seg.Dispose();
    m_last_maplib_seg = null;
    if (m_last_viewer_seg != null && !Environment.HasShutdownStarted && m_last_viewer_seg.ReleaseObject() == 0)
      m_last_viewer_seg.Dispose();
    m_last_viewer_seg = null;
  }
}
