namespace GpsViewNET;
using System;
using System.Drawing;
using static GpsViewNET.Module1;

internal partial class gtDrawHandle
{
  /// <summary>
  /// Makes a copy of the bitmap the back buffer, at its size.
  /// </summary>
  public void SetBitmap(gtBitmap bitmap)
  {
    if (m_err_num != 0)
      m_clear_err0();
    m_drawLock.Lock();
    int new_bm = CreateBitmap(bitmap.ToBitmap());
    int old_bm = SelectObject(m_back_hdc, new_bm);
    if (m_back_bm != 0)
      DeleteObject(old_bm);
    else
      m_org_bm = old_bm;
    m_back_bm = new_bm;
    m_width = bitmap.GetWidth();
    m_height = bitmap.GetHeight();
    m_drawLock.Unlock();
  }

  /// <summary>
  /// Copies what is drawn on the buffer onto this back buffer, leaving out the buffer's
  /// transparent colour.
  /// </summary>
  public void Merge(gtDrawHandle buffer)
  {
    m_drawLock.Lock();
    Bitmap source = GetBitmap(buffer.m_back_hdc);
    Graphics g = GetGraphics(m_back_hdc);
    if (m_back_bm != 0 && buffer.m_back_bm != 0 && source != null)
    {
      using (Bitmap copy = TransparentCopy(source, ColorFromRef(buffer.m_transparent_color)))
        g.DrawImage(copy, 0, 0, copy.Width, copy.Height);
    }
    m_drawLock.Unlock();
  }

  public void DrawLine(gtPoint point1, gtPoint point2, gtPen pen)
  {
    DrawPolyline(new[] { new System.Drawing.Point(point1.GetX(), point1.GetY()), new System.Drawing.Point(point2.GetX(), point2.GetY()) }, pen);
  }

  public void DrawPolyline(System.Drawing.Point[] points, gtPen pen)
  {
    m_drawLock.Lock();
    if (m_back_bm != 0)
    {
      int new_pen = m_createPen(pen);
      int old_pen = SelectObject(m_back_hdc, new_pen);
      Polyline(m_back_hdc, points);
      SelectObject(m_back_hdc, old_pen);
      DeleteObject(new_pen);
      m_increase_rect(points);
    }
    m_drawLock.Unlock();
  }

  /// <summary>
  /// A closed polygon, filled unless the brush is null or transparent.
  /// </summary>
  public void DrawPolygon(System.Drawing.Point[] points, gtPen pen, gtBrush brush)
  {
    m_drawLock.Lock();
    if (m_back_bm != 0)
    {
      int new_brush = (brush is null || brush.GetTransparent()) ? GetStockObject(GT_STOCK_NULL_BRUSH) : m_createBrush(brush);
      int new_pen = m_createPen(pen);
      int old_pen = SelectObject(m_back_hdc, new_pen);
      int old_brush = SelectObject(m_back_hdc, new_brush);
      Polygon(m_back_hdc, points);
      SelectObject(m_back_hdc, old_brush);
      SelectObject(m_back_hdc, old_pen);
      DeleteObject(new_pen);
      DeleteObject(new_brush);
      m_increase_rect(points);
    }
    m_drawLock.Unlock();
  }

  /// <summary>
  /// Draws the bitmap with its top left at (x, y); its transparent colour is left out.
  /// </summary>
  public void DrawBitmap(gtBitmap bitmap, int x, int y)
  {
    m_drawLock.Lock();
    if (m_back_bm != 0 && bitmap != null)
    {
      Graphics g = GetGraphics(m_back_hdc);
      gtBrush transparent = bitmap.GetTransparent();
      using (Bitmap image = bitmap.ToBitmap())
      using (Bitmap copy = transparent != null ? TransparentCopy(image, System.Drawing.Color.FromArgb(transparent.GetRed(), transparent.GetGreen(), transparent.GetBlue())) : null)
        g.DrawImage(copy ?? image, x, y, image.Width, image.Height);
      IncreaseRect(x, y, x + bitmap.GetWidth(), y + bitmap.GetHeight());
      m_bValidBuffer = true;
    }
    m_drawLock.Unlock();
  }

  /// <summary>
  /// Draws the text in the window with the font and alignment (AlignType); a brush that is not
  /// transparent fills the window and the pen draws its border, with the text inside them. When
  /// draw is false nothing is drawn and the window is set to the size the text needs.
  /// </summary>
  public void DrawLabel(gtWindow seg_win, gtString text, gtTextFont text_font, int halign, int valign, gtPen pen, gtBrush brush, bool draw)
  {
    m_drawLock.Lock();
    Graphics g = GetGraphics(m_back_hdc);
    string str = text != null ? text.NETGetString() : "";
    using (Font font = m_createFont(text_font))
    {
      SizeF size = g.MeasureString(str, font, PointF.Empty, StringFormat.GenericTypographic);
      if (!draw)
      {
        seg_win.SetWidth((int)Math.Ceiling(size.Width));
        seg_win.SetHeight((int)Math.Ceiling(size.Height));
      }
      else if (m_back_bm != 0)
      {
        int left = seg_win.GetLeft(), top = seg_win.GetTop(), width = seg_win.GetWidth(), height = seg_win.GetHeight();
        int inset = 0;
        if (brush != null && !brush.GetTransparent())
        {
          int new_brush = m_createBrush(brush);
          int new_pen = m_createPen(pen);
          int old_pen = SelectObject(m_back_hdc, new_pen);
          int old_brush = SelectObject(m_back_hdc, new_brush);
          Module1.Rectangle(m_back_hdc, left, top, left + width, top + height);
          SelectObject(m_back_hdc, old_brush);
          SelectObject(m_back_hdc, old_pen);
          DeleteObject(new_pen);
          DeleteObject(new_brush);
          inset = pen.GetWidth() + 2;
        }
        float x = left + inset, y = top + inset;
        float room_w = width - 2 * inset - size.Width, room_h = height - 2 * inset - size.Height;
        if (halign == 0) x += room_w / 2; else if (halign == 2) x += room_w;
        if (valign == 0) y += room_h / 2; else if (valign == 4) y += room_h;
        gtPen color = text_font != null ? text_font.GetColor() : null;
        using (SolidBrush text_brush = new SolidBrush(color != null ? System.Drawing.Color.FromArgb((byte)color.GetRed(), (byte)color.GetGreen(), (byte)color.GetBlue()) : System.Drawing.Color.Black))
          g.DrawString(str, font, text_brush, x, y, StringFormat.GenericTypographic);
        IncreaseRect(left, top, left + width, top + height);
        m_bValidBuffer = true;
      }
    }
    m_drawLock.Unlock();
  }

  /// <summary>
  /// The font of the text font; no face gives a sans-serif one, no size 10 points.
  /// </summary>
  private static Font m_createFont(gtTextFont text_font)
  {
    gtString face = text_font != null ? text_font.GetFace() : null;
    double size = text_font != null ? text_font.GetSize() : 0;
    FontStyle style = FontStyle.Regular;
    if (text_font != null && text_font.GetBold())
      style |= FontStyle.Bold;
    if (text_font != null && text_font.GetItalic())
      style |= FontStyle.Italic;
    FontFamily family = FontFamily.GenericSansSerif;
    if (face != null && face.Len() > 0)
    {
      try { family = new FontFamily(face.NETGetString()); }
      catch (ArgumentException) { }
    }
    return new Font(family, size > 0 ? (float)size : 10f, style);
  }

  private void m_increase_rect(System.Drawing.Point[] points)
  {
    foreach (System.Drawing.Point p in points)
      IncreaseRect(p.X, p.Y, p.X + 1, p.Y + 1);
    m_bValidBuffer = true;
  }

  /// <summary>
  /// Without a back buffer the draw area is painted white.
  /// </summary>
  private void m_draw_empty()
  {
    gtWindow pDraw = m_drawarea;
    if (m_hdc != IntPtr.Zero && pDraw != null)
    {
      using (Graphics g = Graphics.FromHdc(m_hdc))
        g.FillRectangle(Brushes.White, pDraw.GetLeft(), pDraw.GetTop(), pDraw.GetWidth(), pDraw.GetHeight());
    }
  }
}
