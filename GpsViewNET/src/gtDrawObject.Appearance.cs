using System;

namespace GpsViewNET
{
internal partial class gtDrawObject
{
/// <summary>
/// The object draws with this pen, shared, not copied, so later changes to it show; null gives a
/// new default pen.
/// </summary>
public void SetPen(gtPen pen)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (pen == null)
	{
		pen = new gtPen();
	}
	else
	{
		pen.AddReference();
	}
	if (this.m_pen != null && !System.Environment.HasShutdownStarted && this.m_pen.ReleaseObject() == 0)
	{
		this.m_pen.Destroy();
	}
	this.m_pen = pen;
	this.m_dirty = true;
}

/// <summary>
/// The object fills with this brush, shared, not copied; null gives a new brush, which is
/// transparent, so nothing is filled.
/// </summary>
public void SetBrush(gtBrush brush)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (brush == null)
	{
		brush = new gtBrush();
	}
	else
	{
		brush.AddReference();
	}
	if (this.m_brush != null && !System.Environment.HasShutdownStarted && this.m_brush.ReleaseObject() == 0)
	{
		this.m_brush.Destroy();
	}
	this.m_brush = brush;
	this.m_dirty = true;
}

/// <summary>
/// AlignType: where the point lies in the object, 1 left, 2 right, otherwise centre.
/// </summary>
public void SetAlignX(int v)
{
	if (this.m_align_x != v)
	{
		this.m_align_x = v;
		this.m_clear_seg_win();
	}
}

/// <summary>
/// AlignType: 3 top, 4 bottom, otherwise centre.
/// </summary>
public void SetAlignY(int v)
{
	if (this.m_align_y != v)
	{
		this.m_align_y = v;
		this.m_clear_seg_win();
	}
}

private void m_clear_seg_win()
{
	this.m_dirty = true;
	this.EnterLock();
	if (this.m_seg_win != null && !System.Environment.HasShutdownStarted)
	{
		if (this.m_seg_win.ReleaseObject() == 0)
		{
			this.m_seg_win.DestroyWindow();
		}
		this.m_seg_win = null;
	}
	this.ExitLock();
}

/// <summary>
/// The object's box in the coordinates of the bitmap drawn for the window.
/// </summary>
protected System.Drawing.Rectangle m_draw_rect(gtWindow seg_win)
{
	return new System.Drawing.Rectangle(this.GetLeft() - seg_win.GetLeft(), this.GetTop() - seg_win.GetTop(), this.m_width, this.m_height);
}
}
}
