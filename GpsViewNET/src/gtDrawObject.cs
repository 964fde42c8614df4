/*
 * Places one map-drawn item on screen. The attached map turns a geographic position into a pixel
 * point, and the bounding box comes from that point plus the alignment codes, offsets and size, or
 * from explicit left/top for custom objects. A cached spatial window, built by the map from that
 * box, is dropped whenever the point, offset, size or left/top change. Shared objects (map, point,
 * position, window) are reference counted: setters add a reference to the new object before
 * releasing the old one, and several getters hand out an added reference. m_dirty, backed by pen,
 * brush and position modification counts, tells drawing code when a redraw is needed.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace GpsViewNET
{
internal partial class gtDrawObject : gtObject
{
protected gtMap m_map;
protected gtPen m_pen;
protected gtBrush m_brush;
/// <summary>
/// Set/GetAbortDraw access this under m_abortLock when that lock exists.
/// </summary>
protected bool m_bAbortDraw;
protected gtThreadDrawing m_thread_drawing;
private gtCriticalSection m_abortLock;
private gtCriticalSection m_positionLock;
private int m_type;
private int m_offset_x;
private int m_offset_y;
/// <summary>
/// Alignment codes: GetLeft anchors the box at the point for 1, ends it at the point for 2 and
/// centres it for any other value; GetTop does the same with 3 and 4.
/// </summary>
private int m_align_x;
private int m_align_y;
private int m_width;
private int m_height;
/// <summary>
/// Used as the box origin only when m_custom_object is set; otherwise left and top come from the
/// point.
/// </summary>
private int m_left;
private int m_top;
private gtPoint m_point;
private gtPosition m_position;
/// <summary>
/// Cached spatial window, built lazily by GetSegWin and dropped by every setter that can move the
/// box.
/// </summary>
private gtWindow m_seg_win;
private double m_zoom;
private double m_rotation_deg;
/// <summary>
/// Kept in step with m_rotation_deg by SetRotationDeg with the sign flipped, so 90 degrees is
/// stored as about -1.5708.
/// </summary>
private float m_rotation_rads;
//flags to determine when an object's state has changed
private int m_last_pen_mod_cnt;
private int m_last_brush_mod_cnt;
/// <summary>
/// Last seen modification count of m_position; SetPosition resets it to 0 and m_check_position_mod
/// stores the real count.
/// </summary>
private int m_last_position_mod_count;
/// <summary>
/// Re-entry guard for m_check_position_mod, whose refresh calls back into SetPosition.
/// </summary>
private bool m_check_position_mod_called;
private bool m_custom_object;
protected bool m_dirty;

/// <summary>
/// If m_init throws, the partly built object is destroyed and the exception still propagates, since
/// there is no catch.
/// </summary>
public gtDrawObject(int type):base()
{
	bool initializeIsOk = false;
	try
	{
		this.m_thread_drawing = null;
		this.m_init(type);
		initializeIsOk = true;
	}
	finally
	{
		if (!initializeIsOk)
		{
			//dispose of this object, since it didn't finish its initialization
			DestroyObject();
		}
	}
}

//set of flags to indicate the type
public int GetType()
{
	return this.m_type;
}

//supply to the draw object the new map size and scale
public virtual void MapRescaled()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	// Re-applies the stored position so the map converts it again at its new scale, and the point
	// and window follow.
	this.SetPosition(this.m_position);
}

//control the position of the draw object by setting/getting position
public virtual void SetPosition(gtPosition a)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	//lock
	this.EnterLock();
	// Without a map nothing changes, not even the stored position, because no pixel point can be
	// computed.
	if (this.m_map != null)
	{
		gtPoint po = this.m_point;
		int oldx = po.GetX();
		int oldy = po.GetY();
		// The window is dropped even when the point turns out unchanged.
		if (this.m_seg_win != null && !System.Environment.HasShutdownStarted)
		{
			if (this.m_seg_win.ReleaseObject() == 0)
			{
				this.m_seg_win.DestroyWindow();
			}
			this.m_seg_win = null;
		}
		gtPoint newPoint = this.m_map.ToPoint(a);
		// When the map returns no point, the old point is kept.
		if (newPoint != null)
		{
			if (this.m_point != null && !System.Environment.HasShutdownStarted)
			{
				//release the point
				if (this.m_point.ReleaseObject() == 0)
				{
					this.m_point.DestroyPoint();
				}
				this.m_point = null;
			}
			this.m_point = newPoint;
		}
		po = this.m_point;
		// Dirty only when the pixel coordinates really move, e.g. from (10,20) to (10,21).
		if (oldx != po.GetX() || oldy != po.GetY())
		{
			this.m_dirty = true;
		}
		if (a != null)
		{
			// Referenced before the old position is released, so passing the current position
			// again cannot drop its count to zero.
			a.AddReference();
		}
		if (this.m_position != null && !System.Environment.HasShutdownStarted)
		{
			if (this.m_position.ReleaseObject() == 0)
			{
				//release
				this.m_position.DestroyObject();
			}
			this.m_position = null;
		}
		this.m_position = a;
		this.m_last_position_mod_count = 0;
	}
	//unlock
	this.ExitLock();
}

//for thread safety
public virtual void ThreadSetPosition(gtPosition a)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	this.SetPosition(a);
}

public gtPosition GetPosition()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	// The caller receives an added reference and must release it; the result is null when no
	// position was set.
	gtPosition pos = this.m_position;
	if (pos != null)
	{
		pos.AddReference();
	}
	return (this.m_position);
}

//control the point/size of the draw object
public void SetPoint(int x, int y)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	//lock
	this.EnterLock();
	// Edits the current point in place, so anyone holding this gtPoint sees the new coordinates;
	// the cached spatial window is cleared when the point moves.
	gtPoint po = this.m_point;
	if (po.GetX() != x || po.GetY() != y)
	{
		this.m_dirty = true;
		if (this.m_seg_win != null && !System.Environment.HasShutdownStarted)
		{
			if (this.m_seg_win.ReleaseObject() == 0)
			{
				this.m_seg_win.DestroyWindow();
			}
			this.m_seg_win = null;
		}
		po.SetX(x);
		this.m_point.SetY(y);
	}
	//unlock
	this.ExitLock();
}

public void SetPoint(gtPoint a)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	//lock
	this.EnterLock();
	if (a != null)
	{
		gtPoint po = this.m_point;
		int oldx = po.GetX();
		int oldy = po.GetY();
		// Referenced before the old point is released, so passing the current point again is
		// harmless.
		a.AddReference();
		if (this.m_point != null && !System.Environment.HasShutdownStarted)
		{
			if (this.m_point.ReleaseObject() == 0)
			{
				this.m_point.DestroyPoint();
			}
			this.m_point = null;
		}
		this.m_point = a;
		if (this.m_seg_win != null && !System.Environment.HasShutdownStarted)
		{
			if (this.m_seg_win.ReleaseObject() == 0)
			{
				this.m_seg_win.DestroyWindow();
			}
			this.m_seg_win = null;
		}
		po = this.m_point;
		if (oldx != po.GetX() || oldy != po.GetY())
		{
			this.m_dirty = true;
		}
	}
	//unlock
	this.ExitLock();
}

//test for intersecting draw objects
[return: MarshalAs(UnmanagedType.U1)]
public virtual bool Overlaps(gtDrawObject draw_object)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	// Edges are inclusive: a box with right 10 and another with left 10 only touch, but they count
	// as overlapping.
	int otherRight = draw_object.GetRight();
	if (this.GetLeft() <= otherRight)
	{
		int right = this.GetRight();
		if (draw_object.GetLeft() <= right)
		{
			int otherBottom = draw_object.GetBottom();
			if (this.GetTop() <= otherBottom)
			{
				int bottom = this.GetBottom();
				if (draw_object.GetTop() <= bottom)
				{
					return true;
				}
			}
		}
	}
	return false;
}

//check if point is inside of shape
[return: MarshalAs(UnmanagedType.U1)]
public virtual bool IsInside(gtPoint point)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	// Inclusive on all four sides, so a point exactly at GetLeft()+width or GetTop()+height is
	// inside.
	if (this.GetLeft() <= point.GetX())
	{
		int right = this.GetRight();
		if (point.GetX() <= right && this.GetTop() <= point.GetY())
		{
			int bottom = this.GetBottom();
			if (point.GetY() <= bottom)
			{
				return true;
			}
		}
	}
	return false;
}

//check for intersecting spatial windows
[return: MarshalAs(UnmanagedType.U1)]
public virtual bool OverlapsSegWin(gtWindow seg_win)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	bool bRet;
	// Without a map there is no window to test, so the answer is false.
	if (this.m_map == null)
	{
		bRet = false;
	}
	else
	{
		// GetSegWin builds the window if needed and adds a reference, which is released here after
		// the test.
		gtWindow segWin = this.GetSegWin();
		bool overlaps = segWin.Overlaps(seg_win);
		if (segWin != null && !System.Environment.HasShutdownStarted && segWin.ReleaseObject() == 0)
		{
			segWin.DestroyWindow();
		}
		bRet = overlaps;
	}
	return bRet;
}

[return: MarshalAs(UnmanagedType.U1)]
public bool HasPosition()
{
	int bRet;
	if (this.m_position == null)
	{
		bRet = 0;
	}
	else
	{
		bRet = 1;
	}
	return ((byte)bRet != 0);
}

/// <summary>
/// When true, GetLeft/GetTop return the values from SetLeft/SetTop instead of using the point and
/// alignment.
/// </summary>
public void SetCustomObject([MarshalAs(UnmanagedType.U1)] bool v)
{
	this.m_custom_object = v;
}

//supply to the draw object a new set of boundaries
public virtual void UpdateBoundingArea(gtWindow a)
{
}

//control drawing of the draw object
public virtual void Draw(gtDrawHandle a, gtWindow b, gtThreadDrawing c)
{
}

public gtPen GetPen()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	// Returns an added reference that the caller must release; GetBrush and GetMap follow the same
	// rule.
	gtPen po = this.m_pen;
	if (po != null)
	{
		po.AddReference();
	}
	return this.m_pen;
}

public gtBrush GetBrush()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	gtBrush po = this.m_brush;
	if (po != null)
	{
		po.AddReference();
	}
	return this.m_brush;
}

public int GetOffsetX()
{
	return this.m_offset_x;
}

public int GetOffsetY()
{
	return this.m_offset_y;
}

public void SetOffsetX(int v)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	// Only a real change marks the object dirty and drops the cached window; setting the same
	// value does nothing.
	if (this.m_offset_x != v)
	{
		this.m_dirty = true;
		this.m_offset_x = v;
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
}

public void SetOffsetY(int v)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (this.m_offset_y != v)
	{
		this.m_dirty = true;
		this.m_offset_y = v;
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
}

public int GetAlignX()
{
	return this.m_align_x;
}

public int GetAlignY()
{
	return this.m_align_y;
}

public int GetWidth()
{
	return this.m_width;
}

public int GetHeight()
{
	return this.m_height;
}

public void SetWidth(int v)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	// Width feeds GetLeft (for alignment 2 and the default) and GetRight, so the cached window is
	// dropped on a change.
	if (this.m_width != v)
	{
		this.m_dirty = true;
		this.m_width = v;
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
}

public void SetHeight(int v)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (this.m_height != v)
	{
		this.m_dirty = true;
		this.m_height = v;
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
}

/// <summary>
/// Guarded by m_abortLock, which is separate from EnterLock/ExitLock.
/// </summary>
public virtual void SetAbortDraw([MarshalAs(UnmanagedType.U1)] bool v)
{
	if (this.m_abortLock != null)
	{
		this.m_abortLock.Lock();
	}
	this.m_bAbortDraw = v;
	if (this.m_abortLock != null)
	{
		this.m_abortLock.Unlock();
	}
}

[return: MarshalAs(UnmanagedType.U1)]
public virtual bool GetAbortDraw()
{
	if (this.m_abortLock != null)
	{
		this.m_abortLock.Lock();
	}
	bool bRet = this.m_bAbortDraw;
	if (this.m_abortLock != null)
	{
		this.m_abortLock.Unlock();
	}
	return bRet;
}

[return: MarshalAs(UnmanagedType.U1)]
public virtual bool GetDirty()
{
	// An object already dirty is reported as is; otherwise pen and brush counts are compared with
	// the snapshot taken by SetDirty(false), and a moved position is re-applied, which can itself
	// set m_dirty.
	if (!this.m_dirty)
	{
		if (this.m_pen.GetModifiedCount() != this.m_last_pen_mod_cnt)
		{
			this.m_dirty = true;
		}
		if (this.m_brush.GetModifiedCount() != this.m_last_brush_mod_cnt)
		{
			this.m_dirty = true;
		}
		//check if our position has been modified
		this.m_check_position_mod();
	}
	return this.m_dirty;
}

public void SetDirty([MarshalAs(UnmanagedType.U1)] bool v)
{
	// Clearing snapshots the pen and brush counts, so later GetDirty calls react only to newer
	// changes; setting true keeps the old snapshot.
	if (!v)
	{
		this.m_last_pen_mod_cnt = this.m_pen.GetModifiedCount();
		this.m_last_brush_mod_cnt = this.m_brush.GetModifiedCount();
	}
	this.m_dirty = v;
}

public int GetLeft()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	//lock
	this.EnterLock();
	// Runs first so that a moved position updates m_point before it is read.
	this.m_check_position_mod();
	int retVal;
	bool custObj = this.m_custom_object;
	if (custObj)
	{
		retVal = this.m_left;
	}
	else
	{
		gtPoint po = this.m_point;
		// Example with point x 100, width 30 and offset 0: code 1 gives 100, code 2 gives 70, any
		// other code gives 85; because of integer halving, width 31 also gives 85.
		switch (this.m_align_x)
		{
		case 1:
		{
			retVal = po.GetX() + this.m_offset_x;
		}
		break;
		case 2:
		{
			retVal = po.GetX() - this.m_width + this.m_offset_x;
		}
		break;
		default:
		{
			retVal = po.GetX() - this.m_width / 2 + this.m_offset_x;
		}
		break;
		}
	}
	//unlock
	this.ExitLock();
	return retVal;
}

public int GetTop()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	//lock
	this.EnterLock();
	int retVal;
	this.m_check_position_mod();
	bool custObj = this.m_custom_object;
	if (custObj)
	{
		retVal = this.m_top;
	}
	else
	{
		gtPoint po = this.m_point;
		// Same scheme vertically with codes 3 and 4: height 20 at y 50 gives 50, 30 or 40.
		switch (this.m_align_y)
		{
		case 3:
		{
			retVal = po.GetY() + this.m_offset_y;
		}
		break;
		case 4:
		{
			retVal = po.GetY() - this.m_height + this.m_offset_y;
		}
		break;
		default:
		{
			retVal = po.GetY() - this.m_height / 2 + this.m_offset_y;
		}
		break;
		}
	}
	//unlock
	this.ExitLock();
	return retVal;
}

public void SetLeft(int v)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (this.m_left != v)
	{
		this.m_dirty = true;
		// m_left is read only for custom objects, but the object is marked dirty and the window
		// dropped either way.
		this.m_left = v;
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
}

public void SetTop(int v)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (this.m_top != v)
	{
		this.m_dirty = true;
		this.m_top = v;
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
}

public int GetRight()
{
	// Right is left+width and bottom is top+height, each computed through the locked
	// GetLeft/GetTop.
	return this.GetLeft() + this.m_width;
}

public int GetBottom()
{
	return this.GetTop() + this.m_height;
}

[return: MarshalAs(UnmanagedType.U1)]
public bool IsZoomedRotated()
{
	int retVal;
	// Exact comparison: zoom 1.0 with zero radians is the only state that counts as untransformed.
	if (this.m_zoom == 1.0 && this.m_rotation_rads == 0.0)
	{
		retVal = 0;
	}
	else
	{
		retVal = 1;
	}
	return ((byte)retVal != 0);
}

public void SetRotationDeg(double v)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	this.m_rotation_deg = v;
	// Degrees become radians with the sign flipped, so 90 gives about -1.5708; the object is
	// marked dirty only if the float value changes, while m_rotation_deg is stored every time.
	float radVal = (float)(v * 3.1415926535897931 / -180.0);
	if (radVal != this.m_rotation_rads)
	{
		this.m_rotation_rads = radVal;
		this.m_dirty = true;
	}
}

public double GetRotationDeg()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	return this.m_rotation_deg;
}

public float GetRotationRads()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	return this.m_rotation_rads;
}

public void SetZoom(double v)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (v != this.m_zoom)
	{
		this.m_dirty = true;
		this.m_zoom = v;
	}
}

public double GetZoom()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	return this.m_zoom;
}

//get spatial window
public gtWindow GetSegWin()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	this.EnterLock();
	// Built once from the current box and reused until a setter drops it; without a map, the
	// cached value, possibly null, is returned.
	if (this.m_map != null && this.m_seg_win == null)
	{
		//seg_win will be calculated relative to the drawobject's real position coordinates:
		//  (left, top) -> (right, bottom)
		this.m_seg_win = this.m_map.MakeSegWin(this.GetLeft(), this.GetTop(), this.m_width, this.m_height);
	}
	// The field is read before leaving the lock; the caller gets its own reference and must release
	// it.
	gtWindow retVal = this.m_seg_win;
	if (retVal != null)
	{
		retVal.AddReference();
	}
	this.ExitLock();
	return retVal;
}

public void SetMap(gtMap a)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	this.m_dirty = true;
	// Referenced before the old map is released, so setting the same map again keeps it alive;
	// every call marks the object dirty.
	if (a != null)
	{
		a.AddReference();
	}
	if (this.m_map != null && !System.Environment.HasShutdownStarted)
	{
		if (this.m_map.ReleaseObject() == 0)
		{
			this.m_map.DestroyObject();
		}
		this.m_map = null;
	}
	this.m_map = a;
}

public gtMap GetMap()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	gtMap po = this.m_map;
	if (po != null)
	{
		po.AddReference();
	}
	return this.m_map;
}

/// <summary>
/// Point, pen and brush start as new objects so the getters and GetDirty have something to read;
/// zoom 1.0 and rotation 0 mean untransformed.
/// </summary>
private void m_init(int type)
{
	this.m_type = type;
	this.m_map = null;
	this.m_offset_x = 0;
	this.m_offset_y = 0;
	this.m_align_x = 0;
	this.m_align_y = 0;
	this.m_width = 0;
	this.m_height = 0;
	this.m_left = 0;
	this.m_top = 0;
	this.m_point = new gtPoint();
	this.m_pen = new gtPen();
	this.m_brush = new gtBrush();
	this.m_position = null;
	this.m_seg_win = null;
	this.m_zoom = 1.0;
	this.m_rotation_deg = 0.0;
	this.m_rotation_rads = 0.0F;
	this.m_dirty = false;
	this.m_last_brush_mod_cnt = 0;
	this.m_last_pen_mod_cnt = 0;
	this.m_last_position_mod_count = 0;
	this.m_check_position_mod_called = false;
	this.m_custom_object = false;
	this.m_bAbortDraw = false;
	this.m_abortLock = new gtCriticalSection();
	this.m_positionLock = new gtCriticalSection();
}

protected virtual void m_check_position_mod()
{
	// The flag stops a nested call, reached through ThreadSetPosition, from checking again while
	// the first check is still running.
	if (!this.m_check_position_mod_called)
	{
		this.m_check_position_mod_called = true;
		if (this.m_position != null)
		{
			int mod_count = this.m_position.GetModifiedCount();
			if (mod_count != this.m_last_position_mod_count)
			{
				this.ThreadSetPosition(this.m_position);
				// Stored after the call because SetPosition resets it to 0.
				this.m_last_position_mod_count = mod_count;
			}
		}
		this.m_check_position_mod_called = false;
	}
}

public void DeleteDrawObject()
{
	// Suppresses the GC finalizer, then invokes Finalize through reflection, which dispatches to
	// the most-derived override, so cleanup runs now and the GC does not run it again.
	System.GC.SuppressFinalize(this);
	typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
}
}
}
