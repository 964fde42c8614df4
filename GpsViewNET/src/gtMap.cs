/*
 * Holds one map's view state, cached bitmaps and key/value metadata, and converts between pixel
 * coordinates and map easting/northing. Setting zoom or rotation marks the scale and the bitmap
 * dirty and recomputes the coefficients that m_to_position and m_to_point use. Marking the bitmap
 * dirty, or changing the background, drops the cached viewer and map-library segments so they are
 * rebuilt. Owned objects are reference counted, and a release disposes an object only when its
 * count reaches zero and the process is not shutting down. Most metadata lookups create an empty
 * store on first use.
 */
namespace GpsViewNET;
using System;
using BOOL = System.Boolean;
using System.Runtime.InteropServices;
using static GpsViewNET.Module1;

internal partial class gtMap : gtObject
{
  #pragma warning disable CS0165, CS0169, CS0219
  public double m_rotation_buf;

  public double m_zoom_buf;

  public gt_map_header m_header;

  public gt_map_header_polar m_polar;

  /// <summary>
  /// If m_init throws, done stays false and the base object is disposed while the exception
  /// continues.
  /// </summary>
  public gtMap()
  {
    bool done = false;
    try
    {
      m_init();
      done = true;
    }
    finally
    {
      if (!done)
        base.Dispose();
    }
  }


  public gtMap(gtString Name)
  {
    bool done = false;
    try
    {
      m_init();
      this.SetName(Name);
      done = true;
    }
    finally
    {
      if (!done)
        base.Dispose();
    }
  }


  /// <summary>
  /// Releases the file and template and resets the file position. Cached bitmaps are kept;
  /// FreeCachedResources drops those.
  /// </summary>
  public override void Close()
  {
    if (m_err_num != 0)
      m_clear_err0();

    if (m_file != null && !Environment.HasShutdownStarted)
    {
      if (m_file.ReleaseObject() == 0)
        m_file?.Dispose();
      m_file = null;
    }

    m_file_pos = 0;

    if (m_template != null && !Environment.HasShutdownStarted)
    {
      if (m_template.ReleaseObject() == 0)
        m_template?.Dispose();
      m_template = null;
    }
  }




  public void FreeCachedResources()
  {
    if (m_bitmap != null && !Environment.HasShutdownStarted)
    {
      if (m_bitmap.ReleaseObject() == 0)
        m_bitmap?.Dispose();
      m_bitmap = null;
    }

    if (m_maplib_bitmap != null && !Environment.HasShutdownStarted)
    {
      if (m_maplib_bitmap.ReleaseObject() == 0)
        m_maplib_bitmap?.Dispose();
      m_maplib_bitmap = null;
    }

    if (m_last_viewer_seg != null && !Environment.HasShutdownStarted)
    {
      if (m_last_viewer_seg.ReleaseObject() == 0)
        m_last_viewer_seg?.Dispose();
      m_last_viewer_seg = null;
    }

    if (m_last_maplib_seg != null && !Environment.HasShutdownStarted)
    {
      if (m_last_maplib_seg.ReleaseObject() == 0)
        m_last_maplib_seg?.Dispose();
      m_last_maplib_seg = null;
    }
  }


  #pragma warning restore CS0165, CS0169, CS0219


  [return: MarshalAs(UnmanagedType.U1)]
  public bool IsBlankmap()
  {
    return m_file == null;
  }
  #pragma warning disable CS0165, CS0169, CS0219
  public void SetBackground(gtBrush v)
  {


    // A null brush is ignored and the current background stays. Otherwise the cached segments are
    // dropped, since they were built with the old background.
    if (v != null)
    {
      v.AddReference();

      if (m_background != null && !Environment.HasShutdownStarted)
      {
        if (m_background.ReleaseObject() == 0)
          m_background?.Dispose();
        m_background = null;
      }

      m_background = v;

      if (m_last_viewer_seg != null && !Environment.HasShutdownStarted)
      {
        if (m_last_viewer_seg.ReleaseObject() == 0)
          m_last_viewer_seg?.Dispose();
        m_last_viewer_seg = null;
      }

      if (m_last_maplib_seg != null && !Environment.HasShutdownStarted)
      {
        if (m_last_maplib_seg.ReleaseObject() == 0)
          m_last_maplib_seg?.Dispose();
        m_last_maplib_seg = null;
      }
    }
  }


  public gtBrush GetBackground() 
  {
    // The caller receives an added reference and must release it.
    if (m_background != null)
      m_background.AddReference();
    return m_background;
  }
  #pragma warning restore CS0165, CS0169, CS0219


  public void SetZoom(double zoom)
  {
    if (m_err_num != 0)
      m_clear_err0();
    // A zoom of 0 is ignored and no flag changes. Any other value, including a negative one, is
    // stored and triggers recalculation.
    if (zoom != 0)
    {
      m_zoom = zoom;
      m_zoom_changed = true;
      m_scale_changed = true;
      m_bitmap_dirty = true;
      m_calc_zoom_rotation();
    }
  }


  public double GetZoom()
  {
    if (m_err_num != 0)
      m_clear_err0();
    return m_zoom;
  }


  public void SetRotationRads(double rotation)
  {
    m_rotation_rads = rotation;
    m_rotation_changed = true;
    m_scale_changed = true;
    m_bitmap_dirty = true;
    m_calc_zoom_rotation();
  }


  public double GetRotationRads()
  {
    return m_rotation_rads;
  }


  [return: MarshalAs(UnmanagedType.U1)]
  public bool GetScaleDirty()
  {
    return m_scale_changed;
  }


  public void SetScaleDirty([MarshalAs(UnmanagedType.U1)]bool v)
  {
    m_scale_changed = v;
  }


  [return: MarshalAs(UnmanagedType.U1)]
  public bool GetScaled()
  {
    if (m_err_num != 0)
      m_clear_err0();
    return m_bScaled;
  }


  public void SetScaled([MarshalAs(UnmanagedType.U1)]bool value)
  {
    if (m_err_num != 0)
      m_clear_err0();
    m_bScaled = value;
  }

  [return: MarshalAs(UnmanagedType.U1)]
  public bool GetBitmapDirty()
  {
    // A background changed since the last SetBitmapDirty(false) also counts as dirty, found by
    // comparing the recorded change count with the brush's current one.
    if (!m_bitmap_dirty && m_last_background_mod_cnt != m_background.GetModifiedCount())
      this.SetBitmapDirty(true);
    return m_bitmap_dirty;
  }


  public void SetBitmapDirty([MarshalAs(UnmanagedType.U1)]bool v)
  {
    // Clearing records the background's change count. Setting drops the cached segments so the
    // next draw rebuilds them.
    if (!v)
    {
      m_bitmap_dirty = false;
      m_last_background_mod_cnt = m_background.GetModifiedCount();
    }
    else
    {
      if (m_last_viewer_seg != null && !Environment.HasShutdownStarted)
      {
        if (m_last_viewer_seg.ReleaseObject() == 0)
          m_last_viewer_seg?.Dispose();
        m_last_viewer_seg = null;
      }

      if (m_last_maplib_seg != null && !Environment.HasShutdownStarted)
      {
        if (m_last_maplib_seg.ReleaseObject() == 0)
          m_last_maplib_seg?.Dispose();
        m_last_maplib_seg = null;
      }

      m_bitmap_dirty = true; 
    }
  }


  public short GetZoneInt()
  {
    // -1 means not parsed yet. The zone string is parsed once and cached, and a missing string
    // gives 0.
    if (m_zone_int == -1)
      m_zone_int = m_zone_str is null ? (short)0 : (short)m_zone_str.ToInt();
    return m_zone_int;
  }

  public void SetMetaData(gtMetaData metadata)
  {
    if (metadata != null)
      metadata.AddReference();

    if (m_metadata != null && !Environment.HasShutdownStarted)
    {
      if (m_metadata.ReleaseObject() == 0)
        m_metadata?.Dispose();

      m_metadata = null;
    }
    m_metadata = metadata;
  }


  unsafe public gtString GetMetaDataString(gtString strName)
  {
    if (m_err_num != 0)
      m_clear_err0();

    if (m_metadata == null)
      m_metadata = new gtMetaData();

    gtKeyValue pKeyVal;
    gtString rv = null;
    pKeyVal = m_metadata.GetMetaData(strName);
    if (pKeyVal != null)
    {
      // A copy of the value is returned, or null when the name is absent or has no value; the
      // lookup's reference is released either way.
      if (pKeyVal.GetValue() != null)
        rv = new gtString(pKeyVal.GetValue(), pKeyVal.GetValueSize());

      if (!Environment.HasShutdownStarted && pKeyVal.ReleaseObject() == 0)
        pKeyVal.Dispose();
    }
    return rv;
  }


  [return: MarshalAs(UnmanagedType.U1)]
  unsafe public bool GetMetaData(gtString strName, sbyte* pBuffer)
  {
    if (m_err_num != 0)
      m_clear_err0();

    if (m_metadata == null)
      m_metadata = new gtMetaData();

    gtKeyValue pKeyVal;

    int len;
    sbyte* p, plast;
    bool bRet = false; // return value

    pKeyVal = m_metadata.GetMetaData(strName);
    if (pKeyVal != null)
    {
      // Copies exactly GetValueSize bytes and adds no terminator, so pBuffer must hold at least
      // GetMetaDataSize bytes. An absent name or value leaves the buffer untouched and returns
      // false.
      if(pKeyVal.GetValue() != null)
      {
        len = pKeyVal.GetValueSize();
        plast = pBuffer;
        p = pKeyVal.GetValue();
        while(len-- > 0)
        *plast++ = *p++;
        bRet = true;
      }

      if (!Environment.HasShutdownStarted && pKeyVal.ReleaseObject() == 0)
        pKeyVal.Dispose();
    }
    return bRet;
  }


  public gtKeyValue GetMetaData(int index)
  {
    if (m_err_num != 0)
      m_clear_err0();

    if (m_metadata == null)
      m_metadata = new gtMetaData();
    // The index is shifted by one, so a caller's 0 is looked up as 1. The returned reference is
    // not released here.
    return m_metadata.GetMetaData(index + 1);
  }


  unsafe public int GetMetaDataCount()
  {
    gtMetaData pMeta;
    int rv = 0;
    pMeta = m_metadata;
    // Unlike the other lookups, this one does not create the store, and it returns 0 when none
    // exists.
    if (pMeta != null)
      rv = pMeta.GetCount();
    return rv;
  }


  unsafe public int GetMetaDataSize(gtString strName)
  {
    if (m_err_num != 0)
      m_clear_err0();

    if (m_metadata == null)
      m_metadata = new gtMetaData();

    gtKeyValue pKeyVal;

    // -1 marks an absent name, which keeps it apart from a value of size 0.
    int rv = -1; // return value
    pKeyVal = m_metadata.GetMetaData(strName);
    if (pKeyVal != null)
    {
      rv = pKeyVal.GetValueSize();

      if (!Environment.HasShutdownStarted && pKeyVal.ReleaseObject() == 0)
        pKeyVal.Dispose();
    }
    return rv;
  }

  unsafe public void SetMetaDataString(gtString strName, gtString strValue)
  {
    if (m_metadata == null)
      m_metadata = new gtMetaData();

    m_metadata.SetMetaData(strName, strValue.CharString(), strValue.Len());
  }


  [return: MarshalAs(UnmanagedType.U1)]
  public bool RemoveMetaString(gtString strName)
  {
    gtMetaData pMeta;
    bool rv = false;
    pMeta = m_metadata;
    if (pMeta != null)
      rv = pMeta.Remove(strName);
    return rv;
  }

  unsafe private void m_to_position(double x, double y, double* e, double* n)
  {
    double eTemp;
    double dX, dY, dFi;
    double dNtemp;
    double dPolarX, dPolarY;

    // Projections 0 and 1 are affine: e = dedx·x + dedy·y + origo_e, and n likewise. Example: dedx
    // 2, dedy 0, dndx 0, dndy -2 and origo (1000, 5000) map pixel (10, 20) to e 1020 and n 4960.
    // Any other projection value leaves *e and *n unwritten.
    switch (m_projection)
    {
      case 0:
      case 1:
        *e = m_rot_dedx * x + m_origo_e + m_rot_dedy * y;
        *n = m_rot_dndx * x + m_origo_n + m_rot_dndy * y;
        break;

      case 2:
        {
          // Polar case: y is negated so that it grows upward, and the point is then taken relative
          // to the pole at (m_rot_x0, m_rot_y0).
          y = -y;
          dPolarX = x-m_rot_x0;
          double dPolarX_abs = dPolarX < 0.0 ? -dPolarX : dPolarX;

          dPolarY = y-m_rot_y0;
          double dPolarY_abs = dPolarY < 0.0 ? -dPolarY : dPolarY;

          // Within one unit of the pole the angle is undefined, so e 0 and n m_rot_n0 are used.
          if ((dPolarX_abs < 1.0) && (dPolarY_abs < 1.0))
          { // near origo
            *e = 0.0;
            *n = m_rot_n0;
          }
          else
          {

            // For a point straight above or below the pole, 2·atan(1) is π/2 and 6·atan(1) is
            // 3π/2. The angle divided by m_rot_dvde, plus m_rot_e0, is the easting.
            dFi = dPolarX != 0.0 ? System.Math.Atan2(dPolarY, dPolarX) : (dPolarY < 0.0 ? (double)(6.0 * System.Math.Atan(1.0)) : (double)(2.0 * System.Math.Atan(1.0)));
            dNtemp = dFi / m_rot_dvde;
            eTemp = dNtemp + m_rot_e0;

            // The radius comes from the larger offset divided by the cosine or the sine of the
            // angle, which keeps the divisor away from zero. That radius over m_rot_drdn, plus
            // m_rot_n0, is the northing.
            if (dPolarX_abs > dPolarY_abs)
            {
              dY = (eTemp - m_rot_e0) * m_rot_dvde;
              dX = System.Math.Cos(dY);
              *n = (x - m_rot_x0) / dX / m_rot_drdn + m_rot_n0;  
            }
            else
            {
              dX = (eTemp - m_rot_e0) * m_rot_dvde;  
              dY = System.Math.Sin(dX);
              *n = (y - m_rot_y0) / dY / m_rot_drdn + m_rot_n0;
            }
            *e = eTemp;
          }
          break;
        }
    }
  }


  unsafe private void m_to_point(double e, double n, double* x, double* y)
  {
    double temp1;
    double tempx = 0.0;
    double tempy = 0.0;
    double abs1, abs2;   
    double tempN, tempE, tempdY, tempdX, cos1, sin1;

    // Only projections 1 and 2 are computed; any other value writes (0, 0).
    switch (m_projection)
    {
      case 1:
        if (m_rot_dedx < 0.0)
          abs2 = -m_rot_dedx;
        else
          abs2 = m_rot_dedx;

        if (m_rot_dedy < 0.0)
          abs1 = -m_rot_dedy;
        else
          abs1 = m_rot_dedy;

        // Solves the 2×2 affine system by elimination, dividing by whichever of m_rot_dedx and
        // m_rot_dedy is larger in size. With the m_to_position example, e 1020 and n 4960 give
        // back (10, 20).
        if (abs2 > abs1)
        {
          temp1 = e - m_origo_e;
          tempy = (n - m_origo_n - m_rot_dndx * temp1 / m_rot_dedx) / (m_rot_dndy - m_rot_dndx * m_rot_dedy / m_rot_dedx);
          tempx = (temp1 - m_rot_dedy * tempy) / m_rot_dedx;                      
        }
        else
        {
          temp1 = e - m_origo_e;
          tempx = (n - m_origo_n - m_rot_dndy * temp1 / m_rot_dedy) / (m_rot_dndx - m_rot_dndy * m_rot_dedx / m_rot_dedy);
          tempy = (temp1 - m_rot_dedx * tempx) / m_rot_dedy;
        }
        break;

      case 2:
        {
          // The northing gives the radius and the easting gives the angle, and y is negated back
          // to match m_to_position.
          tempN = (n - m_rot_n0) * m_rot_drdn;
          tempE = (e - m_rot_e0) * m_rot_dvde;
          cos1 = System.Math.Cos(tempE);
          tempx = m_rot_x0 + cos1 * tempN;            
          sin1 = System.Math.Sin(tempE);
          tempy = -(m_rot_y0 + sin1 * tempN);
        }
        break;
    }
    *x = tempx;
    *y = tempy;
  }

  public void Dispose()
  {
    System.GC.SuppressFinalize(this);
    Finalize();
  }

  private bool m_bScaled;
  private gt_map_header_ex m_header_ex;
  /// <summary>
  /// 0 and 1 select the affine transform, and 2 selects the polar one.
  /// </summary>
  public int m_projection;
  public gtWindow m_last_viewer_seg;
  private gtString m_zone_str;
  private short m_zone_int;
  private gtString m_name;
  private gtBitmap m_bitmap;
  private gtBitmap m_maplib_bitmap;
  private gtWindow m_last_maplib_seg;
  private gtFile m_file;
  private int m_file_pos;
  private double m_zoom;
  private double m_rotation_rads;
  private bool m_zoom_changed;
  private bool m_rotation_changed;
  private bool m_scale_changed;
  /// <summary>
  /// Easting and northing change per pixel step in x and y, used by projections 0 and 1.
  /// </summary>
  private double m_rot_dedx, m_rot_dedy, m_rot_dndy, m_rot_dndx;
  private double m_origo_e, m_origo_n;
  /// <summary>
  /// Pole position in pixels (x0, y0) and its map values (e0, n0). m_rot_dvde turns easting into
  /// angle and m_rot_drdn turns northing into radius.
  /// </summary>
  private double m_rot_x0, m_rot_y0, m_rot_e0, m_rot_n0;
  private double m_rot_dvde, m_rot_drdn;
  private gtMetaData m_metadata;
  private gtBrush m_background;
  private int m_last_background_mod_cnt;
  private bool m_bitmap_dirty;
  private gtPosition m_template;
}
