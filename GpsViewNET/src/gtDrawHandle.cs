/*
 * Keeps an off-screen memory device context holding a bitmap that drawing calls paint into, and
 * copies that bitmap to a window's device context on refresh. CreateBufferBitmap, called directly
 * or through Clear, gives the memory DC a bitmap filled with the transparent color. DrawEllipse
 * and DrawRectangle paint into it under the shared draw lock and grow a dirty rectangle. Refresh
 * then blits the window area, starting at the current offset, to the DC set by SetHDC. While no
 * back bitmap exists, for example after SetBuffer(false), drawing does nothing. The window area
 * and the offset are reference counted: each setter takes a reference on the new object before
 * releasing the old one.
 */
namespace GpsViewNET;
using System;
using System.Runtime.InteropServices;
using static GpsViewNET.Module1;

internal partial class gtDrawHandle : gtObject
{
  #pragma warning disable CS0169, CS0219

  private const int GT_STOCK_NULL_BRUSH = 5;
  private const int GT_BITSPIXEL = 12;
  private const int GT_PLANES = 14;
  private const int GT_PS_SOLID = 0;
  private const int GT_PS_NULL = 5;
  private const uint SRCCOPY = 0x00CC0020;
  private const int GT_BRUSHS_STYLE_HORIZONTAL = 1;
  private const int GT_BRUSHS_STYLE_VERTICAL = 2;
  private const int GT_BRUSHS_STYLE_FDIAGONAL = 3;
  private const int GT_BRUSHS_STYLE_BDIAGONAL = 4;
  private const int GT_BRUSHS_STYLE_CROSS = 5;
  private const int GT_BRUSHS_STYLE_DIAGCROSS = 6;
  private const int GT_PENS_STYLE_DASH = 2;
  private const int GT_PENS_STYLE_DOT = 3;
  private const int GT_PENS_STYLE_DASHDOT = 4;

  /// <summary>
  /// Only creates a memory DC compatible with the screen; there is no bitmap yet, so draw calls are
  /// ignored until CreateBufferBitmap runs. If any step throws, done stays false and the base
  /// object is disposed while the exception continues.
  /// </summary>
  public gtDrawHandle(gtCriticalSection drawLock, [MarshalAs(UnmanagedType.U1)]bool IsBuffered)
  {
      bool done = false;
      try
      {
        m_back_hdc = CreateCompatibleDC(IntPtr.Zero);
        m_hdc = IntPtr.Zero;
        m_drawarea = null;
        m_offset = null;
        m_back_bm = 0;
        m_org_bm = 0;
        m_drawLock = drawLock;
        m_bBuffered = IsBuffered;
        m_bValidBuffer = false;
        m_height = 0;
        m_width = 0;
        done = true;
      }
      finally
      {
        if (!done)
          base.Dispose();
      }
    }

  /// <summary>
  /// The new area gains a reference before the old one is released, so passing the current object
  /// again cannot dispose it in between. During process shutdown the old reference is left alone.
  /// </summary>
  public void SetDrawArea(gtWindow drawarea)
  {
    if (drawarea != null)
      drawarea.AddReference();

    if(m_drawarea != null && !Environment.HasShutdownStarted)
    {
      if (m_drawarea.ReleaseObject() == 0)
        m_drawarea?.Dispose();
      m_drawarea = null;
    }
    m_drawarea = drawarea;
  }

  public void Refresh()
  {
    if (m_err_num != 0)
      m_clear_err0();
    // With no back bitmap, never created or freed by SetBuffer(false), there is nothing to copy,
    // so m_draw_empty is called instead.
    if (m_back_bm != 0)
      m_draw_bitmap();
    else
      m_draw_empty();
  }

  public void MoveBitmap(gtPoint offset)
  {
    if (offset != null)
      offset.AddReference();

    if (m_offset != null && !Environment.HasShutdownStarted)
    {
      if (m_offset.ReleaseObject() == 0)
        m_offset?.Dispose();
      m_offset = null;
    }
    m_offset = offset;
  }


  public void DrawEllipse(gtPoint upper_left, gtPoint lower_right, gtPen pen, gtBrush brush)
  {
    // The lock covers the bitmap check and the whole select, draw and restore sequence, so another
    // thread cannot replace or free the back bitmap midway.
    m_drawLock.Lock();

    if (m_back_bm != 0)
    {

      int old_brush, old_pen;
      int new_brush, new_pen;
      int pen_width;
      int left, right, bottom, top;
      int temp_w, temp_h, temp_adjust;

      pen_width = pen.GetWidth();

      left = upper_left.GetX();
      top = upper_left.GetY();
      // GDI's Ellipse leaves out the right and bottom edges, so one is added to make lower_right
      // part of the shape.
      right = lower_right.GetX() + 1;
      bottom = lower_right.GetY() + 1;
      temp_w = right - left;
      // The pen is limited to half the box size and the box is then inset by half the pen width,
      // so the stroke, centered on the outline, stays inside the given corners. Example:
      // (10,10)-(19,29) with width 4 gives right 20 and bottom 30, both sizes are at least 8, the
      // inset is 2, and the drawn box is (12,12)-(18,28).
      if (temp_w < (2 * pen_width))
        pen_width = temp_w / 2;
      temp_h = bottom - top;
      if (temp_h < (2 * pen_width))
        pen_width = temp_h / 2;

      temp_adjust = pen_width / 2;
      left += temp_adjust;
      top += temp_adjust;
      right -= temp_adjust;
      bottom -= temp_adjust;

      // A null or transparent brush selects the stock null brush, so only the outline is drawn.
      if (brush is null || brush.GetTransparent())
        new_brush = GetStockObject(GT_STOCK_NULL_BRUSH);
      else
        new_brush = m_createBrush(brush);

      new_pen = m_createPen(pen);
      // The previous pen and brush are kept and put back before the new ones are deleted, since a
      // GDI object still selected into a DC must not be deleted.
      old_pen = SelectObject(m_back_hdc, new_pen);
      old_brush = SelectObject(m_back_hdc, new_brush);

      Module1.Ellipse(m_back_hdc, left, top, right, bottom);

      SelectObject(m_back_hdc, old_brush);
      SelectObject(m_back_hdc, old_pen);
      DeleteObject(new_pen);
      DeleteObject(new_brush);
      // The inset box is added to the dirty rectangle, and the buffer is marked as holding drawn
      // content.
      IncreaseRect(left,top,right,bottom);
      if (!m_bValidBuffer)
        m_bValidBuffer = true;
    }
    m_drawLock.Unlock();
  }


  public void DrawRectangle(gtPoint upper_left, gtPoint lower_right, gtPen pen, gtBrush brush)
  {
    // Follows the same steps as DrawEllipse, with GDI's Rectangle as the drawing call.
    m_drawLock.Lock();

    if (m_back_bm != 0)
    {

      int old_brush, old_pen;
      int new_brush, new_pen;
      int pen_width;
      int left, right, bottom, top;
      int temp_w, temp_h, temp_adjust;

      pen_width = pen.GetWidth();

      left = upper_left.GetX();
      top = upper_left.GetY();
      right = lower_right.GetX() + 1;
      bottom = lower_right.GetY() + 1;
      temp_w = right - left;
      if (temp_w < (2 * pen_width))
        pen_width = temp_w / 2;
      temp_h = bottom - top;

      if (temp_h < (2 * pen_width))
        pen_width = temp_h / 2;

      temp_adjust = pen_width / 2;
      left += temp_adjust;
      top += temp_adjust;
      right -= temp_adjust;
      bottom -= temp_adjust;

      new_pen = m_createPen(pen);
      if (brush is not null && !brush.GetTransparent())
        new_brush = m_createBrush(brush);
      else
        new_brush = GetStockObject(GT_STOCK_NULL_BRUSH);
      old_pen = SelectObject(m_back_hdc, new_pen);
      old_brush = SelectObject(m_back_hdc, new_brush);

      Module1.Rectangle(m_back_hdc, left, top, right, bottom);

      SelectObject(m_back_hdc, old_brush);
      SelectObject(m_back_hdc, old_pen);
      DeleteObject(new_pen);
      DeleteObject(new_brush);
      IncreaseRect(left, top, right, bottom);
      if (!m_bValidBuffer)
        m_bValidBuffer = true;
    }
    m_drawLock.Unlock();
  }



  public int GetColorDepth()
  {
    // Computes planes times bits per pixel of the memory DC and keeps only 16 or 24. Any other
    // depth, such as 32 or 8, becomes 24, and so does the case with no DC.
    int iColorDepth = 24;

    int hdc = m_back_hdc;
    if (hdc != 0)
    {
      int iBitsPixel = GetDeviceCaps(hdc, GT_BITSPIXEL);
      iColorDepth = GetDeviceCaps(m_back_hdc, GT_PLANES) * iBitsPixel;

      switch(iColorDepth)
      {
        case 16:
        case 24:
          break;

        default:
          iColorDepth = 24;
          break;
      }
    }

    return iColorDepth;
  }


  public void SetHDC(IntPtr hdc)
  {
    m_hdc = hdc;
    // A new memory DC is made only when none exists, as after SetBuffer(false), and it is
    // compatible with the given DC.
    if (m_back_hdc == 0)
    {
      m_back_hdc = CreateCompatibleDC(hdc);
      if (m_back_hdc == 0)
        Marshal.GetLastWin32Error();
    }
  }

  public void ReleaseHDC()
  {
    m_hdc = IntPtr.Zero;
  }

  public unsafe byte* GetStreamBuffer()
  {
      return null;
  }

  public int GetHDC()
  {
    if (m_err_num != 0)
      m_clear_err0();
    return m_back_hdc;
  }


  public int GetWidth()
  {
    return m_width;
  }

  public int GetHeight()
  {
    return m_height;
  }

  public gtCriticalSection GetDrawLock()
  {
    return m_drawLock;
  }

  public void Clear(gtDrawHandle parent)
  {
    if (m_err_num != 0)
      m_clear_err0();

    // Only a buffered handle is cleared: the back bitmap is rebuilt at the parent's size and color
    // depth, filled with the transparent color, and marked as holding no content yet.
    if (m_bBuffered)
    {
      m_drawLock.Lock();


      int width, height, iColorDepth;
      height = parent.m_height;
      width = parent.m_width;

      iColorDepth = parent.GetColorDepth();
      CreateBufferBitmap(width, height, iColorDepth);
      m_bValidBuffer = false;

      m_drawLock.Unlock();
    }
  }


  [return: MarshalAs(UnmanagedType.U1)]
  public bool GetValidBuffer()
  {
    return m_bValidBuffer;
  }


  public void SetValidBuffer([MarshalAs(UnmanagedType.U1)]bool v)
  {
    m_bValidBuffer = v;
  }

  public void SetBuffer([MarshalAs(UnmanagedType.U1)]bool v)
  {
    m_drawLock.Lock();

    // Going from buffered to unbuffered puts the original bitmap back, deletes the back bitmap and
    // the DC, and zeroes both handles, so later draw calls and Refresh skip the bitmap path.
    if (m_bBuffered && !v)
    { /* Release buffers */

      SelectObject(m_back_hdc, m_org_bm);

      DeleteObject(m_back_bm);
      DeleteDC(m_back_hdc);
      m_back_hdc = 0;
      m_back_bm = 0;
    }

    m_bBuffered = v;
    m_drawLock.Unlock();


  }

  public void CreateBufferBitmap(int width, int height, int colorDepth)
  {
    // The dirty rectangle is reset so the next IncreaseRect starts it afresh.
    bBufferRectActive = false;

    // The original object is selected back first because a bitmap still selected into a DC cannot
    // be deleted.
    if (m_back_bm != 0)
    {
      SelectObject(m_back_hdc, m_org_bm);
      DeleteObject(m_back_bm);
      m_org_bm = 0;
      m_back_bm = 0;
    }

    m_width = width;
    m_height = height;

    if (m_bBuffered)
    {
      gtBitmap temp2 = new gtBitmap();

      temp2.Create(width, height, colorDepth);

      SetBitmap(temp2);

      // The local reference to the temporary bitmap is dropped after SetBitmap; the bitmap is
      // disposed only if that was its last reference.
      if (temp2 is not null && !Environment.HasShutdownStarted && temp2.ReleaseObject() == 0)
        temp2.Dispose();

      int brush, newPen, lastPen, lastBrush;

      // A solid brush of the transparent color with a null pen fills the whole bitmap without
      // drawing an outline.
      brush = CreateSolidBrush(m_transparent_color);
      lastBrush = SelectObject(m_back_hdc, brush);
      newPen = CreatePen(GT_PS_NULL, 0, 0);
      lastPen = SelectObject(m_back_hdc, newPen);

      Module1.Rectangle(m_back_hdc, 0, 0, m_width, m_height);

      SelectObject(m_back_hdc, lastPen);
      SelectObject(m_back_hdc, lastBrush);
      DeleteObject(brush);
      DeleteObject(newPen);
    }
  }


  /* REMEMBER: top left is 0,0 */
  public void IncreaseRect(int left, int top, int right, int bottom)
  {
    // Grows the dirty rectangle to cover the given box, or starts it from this box when none is
    // active. Example: an active (5,5,20,20) plus (0,10,15,30) becomes (0,5,20,30).
    EnterLock();
    if (bBufferRectActive)
    {
      if (m_iBufferLeft > left)
        m_iBufferLeft = left;
      if (m_iBufferTop > top)
        m_iBufferTop = top;
      if (m_iBufferRight < right)
        m_iBufferRight = right;
      if (m_iBufferBottom < bottom)
        m_iBufferBottom = bottom;
    }
    else
    {
      m_iBufferLeft = left;
      m_iBufferTop = top;
      m_iBufferRight = right;
      m_iBufferBottom = bottom;

      bBufferRectActive = true;
    }
    ExitLock();
  }

  public void SetTransparentColor(uint color)
  {
    m_transparent_color = color;
  }


  public uint GetTransparentColor()
  {
    return m_transparent_color;
  }

  /* PRIVATE MEMBERS */
  private void m_draw_bitmap()
  {
    // Copies a window-sized block of the back bitmap, starting at the offset point, to the
    // window's left and top in the target DC. The window's right and bottom are inclusive, hence
    // the +1. Nothing is copied while no offset is set.
    gtWindow pDraw = m_drawarea;
    int x, y;
    x = pDraw.GetLeft();
    y = pDraw.GetTop();
    gtPoint off = m_offset;
    if (off != null)
    {
          BitBlt(m_hdc, x, y, pDraw.GetRight() + 1 - x, pDraw.GetBottom() + 1 - y, m_back_hdc,
            off.GetX(), off.GetY(),
            SRCCOPY);
    }
  }

  int m_createBrush(gtBrush brush)
  {
    int hBrush = 0;

    if (brush is not null)
    {
      // Packs the channels as a GDI COLORREF with red in the low byte: red 0x12, green 0x34 and
      // blue 0x56 give 0x00563412.
      uint color = ((uint)(byte)brush.GetBlue() << 8 | (byte)brush.GetGreen()) << 8 | (byte)brush.GetRed();

      switch (brush.GetStyle())
      {
        case GT_BRUSHS_STYLE_HORIZONTAL:
        case GT_BRUSHS_STYLE_VERTICAL:
        case GT_BRUSHS_STYLE_FDIAGONAL:
        case GT_BRUSHS_STYLE_BDIAGONAL:
        case GT_BRUSHS_STYLE_CROSS:
        case GT_BRUSHS_STYLE_DIAGCROSS:
          // The brush styles count from 1, the hatch styles from 0.
          hBrush = CreateHatchBrush(brush.GetStyle() - 1, color);
          break;

        default:
          hBrush = CreateSolidBrush(color);
          break;
      }
    }

    return hBrush;
  }

  int m_createPen(gtPen pen)
  {
    int hPen = 0;

    if (pen is not null)
    {
      uint color = ((uint)(byte)pen.GetBlue() << 8 | (byte)pen.GetGreen()) << 8 | (byte)pen.GetRed();
      // Dash, dot and dash-dot keep their style at any width. Any other style is forced to solid
      // when the width is above 1, and keeps its own value otherwise. A null pen yields handle 0.
      switch (pen.GetStyle())
      {
        case GT_PENS_STYLE_DASH:
        case GT_PENS_STYLE_DOT:
        case GT_PENS_STYLE_DASHDOT:
          hPen = CreatePen(pen.GetStyle(), pen.GetWidth(), color);
          break;

        default:
          if (pen.GetWidth() > 1)
            hPen = CreatePen(GT_PS_SOLID, pen.GetWidth(), color);
          else
            hPen = CreatePen(pen.GetStyle(), pen.GetWidth(), color);
          break;
      }
    }
    return hPen;
  }

  #pragma warning restore CS0169, CS0219

  public void Dispose()
  {
    System.GC.SuppressFinalize(this);
    Finalize();
  }
  private IntPtr m_hdc;

  private int m_back_hdc;

  /// <summary>
  /// A value of 0 means there is no buffer, and draw calls and Refresh then skip the bitmap.
  /// </summary>
  private int m_back_bm;

  /// <summary>
  /// Object to select back into the memory DC before the back bitmap is deleted.
  /// </summary>
  private int m_org_bm;

  private gtCriticalSection m_drawLock;
  private bool m_bBuffered;
  private bool m_bValidBuffer;
  private uint m_transparent_color;
  private int m_width;
  private int m_height;
  /// <summary>
  /// Dirty rectangle maintained by IncreaseRect; its values count only while bBufferRectActive is
  /// true.
  /// </summary>
  private int m_iBufferLeft;
  private int m_iBufferTop;
  private int m_iBufferRight;
  private int m_iBufferBottom;

  private bool bBufferRectActive;

  private gtWindow m_drawarea;

  private gtPoint m_offset;
}
