/*
 * Draws an icon bitmap as a draw object of type 1, keeping its name, description, a metadata
 * key/value store and the file it was read from. Hit tests return false until the icon has a
 * position. A rotation or zoom produces a transformed copy in m_alt_bitmap, and that copy's size
 * becomes the object's width and height; without either, the plain bitmap's size is used. The
 * metadata store is created on first read, and background and transparency are read from and
 * written to the bitmap.
 */
using System;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
internal partial class gtIcon : gtDrawObject
{

/// <summary>
/// Released and reset, together with m_file_pos, by Close.
/// </summary>
private gtFile m_file;
private int m_file_pos;
private gt_icon_header m_header;
private gtBitmap m_bitmap;
private gtString m_name;
private gtString m_guid;
private gtString m_description;
/// <summary>
/// Zoomed or rotated copy of m_bitmap made by m_do_zoom_rotate; freed once the icon is neither
/// zoomed nor rotated.
/// </summary>
private gtBitmap m_alt_bitmap;

private gtMetaData m_metadata;

/// <summary>
/// Type 1 goes to the base; if m_init or SetName throws, the object is torn down and the exception
/// propagates.
/// </summary>
public gtIcon(gtString name):base(1)
{
	bool initializeIsOk = false;
	try
	{
		this.m_init();
		this.SetName(name);
		initializeIsOk = true;
	}
	finally
	{
		if (!initializeIsOk)
		{
			this.DeleteDrawObject();
		}
	}
}

public gtIcon():base(1)
{
	bool initializeIsOk = false;
	try
	{
		this.m_init();
		initializeIsOk = true;
	}
	finally
	{
		if (!initializeIsOk)
		{
			this.DeleteDrawObject();
		}
	}
}

public override void Close()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	this.m_close();
}

	[return: MarshalAs(UnmanagedType.U1)]
	public override bool IsInside(gtPoint a)
{
	// An icon without a position has no meaningful box, so it never hits or overlaps.
	if (!this.HasPosition())
	{
		return false;
	}
	return base.IsInside(a);
}

	[return: MarshalAs(UnmanagedType.U1)]
	public override bool Overlaps(gtDrawObject draw_object)
{
	if (!this.HasPosition())
	{
		return false;
	}
	return base.Overlaps(draw_object);
}

	[return: MarshalAs(UnmanagedType.U1)]
	public override bool OverlapsSegWin(gtWindow seg_win)
{
	if (!this.HasPosition())
	{
		return false;
	}
	return base.OverlapsSegWin(seg_win);
}

	public void SetMetaData(gtMetaData metadata)
{
	// Referenced before the old metadata is released, so passing the same object again keeps it
	// alive.
	if (metadata != null)
	{
		metadata.AddReference();
	}
	if (this.m_metadata != null && !System.Environment.HasShutdownStarted)
	{
		if (this.m_metadata.ReleaseObject() == 0)
		{
			this.m_metadata.DestroyObject();
		}
		this.m_metadata = null;
	}
	this.m_metadata = metadata;
}

	public void SetDescription(gtString a)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (a != null)
	{
		a.AddReference();
	}
	if (this.m_description != null && !System.Environment.HasShutdownStarted)
	{
		if (this.m_description.ReleaseObject() == 0)
		{
			this.m_description.DestroyObject();
		}
		this.m_description = null;
	}
	this.m_description = a;
}

	public gtPoint GetSize()
{
// A new point holding width and height, which follow the transformed bitmap when the icon is
// zoomed or rotated.
return new gtPoint(this.GetWidth(), this.GetHeight());
}

	/// <summary>
	/// Hides the base method rather than overriding it, so only calls through a gtIcon reference
	/// rebuild the transformed bitmap.
	/// </summary>
	public new void SetRotationDeg(double v)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	base.SetRotationDeg(v);
	this.m_do_zoom_rotate();
}

	public void SetBackground(gtBrush v)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (v != null)
	{
		// The reference returned by GetBitmap is released at once; the code below works on
		// m_bitmap directly.
		gtBitmap po = this.GetBitmap();
		if (po != null && !System.Environment.HasShutdownStarted)
		{
			if (po.ReleaseObject() == 0)
			{
				po.DestroyBitmap();
			}
		}
		if (this.m_bitmap != null)
		{
			this.m_bitmap.SetBackground(v);
			// A transparent brush also becomes the bitmap's transparent colour; an opaque one
			// clears it with null.
			if (v.GetTransparent())
			{
				this.m_bitmap.SetTransparent(v);
			}
			else
			{
				this.m_bitmap.SetTransparent(null);
			}
		}
	}
}

	public gtBrush GetBackground()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	gtBitmap po = this.GetBitmap();
	if (po != null && !System.Environment.HasShutdownStarted)
	{
		if (po.ReleaseObject() == 0)
		{
			po.DestroyBitmap();
		}
	}
	gtBrush retVal = null;
	// Null when there is no bitmap; otherwise the transparent brush if the bitmap is transparent,
	// else its background, with the brush's flag set to match.
	if (this.m_bitmap != null)
	{
		if (this.m_bitmap.IsTransparent())
		{
			retVal = this.m_bitmap.GetTransparent();
		}
		else
		{
			retVal = this.m_bitmap.GetBackground();
		}
		retVal.SetTransparent(this.m_bitmap.IsTransparent());
	}
	return retVal;
}

	public unsafe gtString GetMetaDataString(gtString strName)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	// Reading creates an empty store on first use; a missing key returns null, as does a key whose
	// value is null.
	if (this.m_metadata == null)
	{
		this.m_metadata = new gtMetaData();
	}
	gtKeyValue pair = this.m_metadata.GetMetaData(strName);
	gtString retVal = null;
	if (pair != null)
	{
		if (pair.GetValue() != null)
		{
			// Copies the value using its stored size; the looked-up pair is released afterwards.
			retVal = new gtString(pair.GetValue(), pair.GetValueSize());
		}
		if (!System.Environment.HasShutdownStarted)
		{
			if (pair.ReleaseObject() == 0)
			{
				pair.DestroyObject();
			}
		}
	}
	return retVal;
}

	public unsafe void SetMetaDataString(gtString strName, gtString strValue)
{
	if (this.m_metadata == null)
	{
		this.m_metadata = new gtMetaData();
	}
	// strValue is dereferenced, so it must not be null.
	this.m_metadata.SetMetaData(strName, strValue.CharString(), strValue.Len());
}

	[return: MarshalAs(UnmanagedType.U1)]
	public bool RemoveMetaDataString(gtString strName)
{
	gtMetaData metadata = null;
	bool retVal = false;
	metadata = this.m_metadata;
	// Returns false when no store exists yet; a removal never creates one.
	if (metadata != null)
	{
		retVal = metadata.Remove(strName);
	}
	return retVal;
}

	public int GetMetaDataCount()
{
	int retVal = 0;
	gtMetaData metadata = this.m_metadata;
	if (this.m_metadata != null)
	{
		retVal = metadata.GetCount();
	}
	return retVal;
}

	public gtKeyValue GetMetaData(int index)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (this.m_metadata == null)
	{
		this.m_metadata = new gtMetaData();
	}
	return this.m_metadata.GetMetaData(index);
}

	private void m_close()
{
	if (this.m_file != null && !System.Environment.HasShutdownStarted)
	{
		if (this.m_file.ReleaseObject() == 0)
		{
			this.m_file.DestroyObject();
		}
		this.m_file = null;
	}
	this.m_file_pos = 0;
}

	private void m_do_zoom_rotate()
{
	// Rebuilds only when the state is dirty; a zoomed or rotated icon that is clean keeps its
	// current copy and size.
	if (this.IsZoomedRotated() && this.m_bitmap != null)
	{
		if (this.GetDirty())
		{
			double radian = (double)this.GetRotationRads();
			double s = System.Math.Sin(radian);
			double c = System.Math.Cos(radian);
			gtBitmap bitmap = this.m_bitmap;
	
			double hs = (double)bitmap.GetHeight() * s;
			double hc = (double)bitmap.GetHeight() * c;
			double ws = (double)bitmap.GetWidth() * s;
			double wc = (double)bitmap.GetWidth() * c;
			double shw;
			if (ws > 0.0)
			{
				shw = ws;
			}
			else
			{
				shw = -ws;
			}
			double shh;
			if (hc > 0.0)
			{
				shh = hc;
			}
			else
			{
				shh = -hc;
			}
			// Rotated bounding box: height = zoom*(|h·cos|+|w·sin|), width =
			// zoom*(|w·cos|+|h·sin|); for 90 degrees a 40x20 bitmap becomes 20x40.
			double scw = this.GetZoom() * (shh + shw);
			double swh;
			if (hs > 0.0)
			{
				swh = hs;
			}
			else
			{
				swh = -hs;
			}
			double swch;
			if (wc > 0.0)
			{
				swch = wc;
			}
			else
			{
				swch = -wc;
			}
			double sch = this.GetZoom() * (swch + swh);
			double osx;
			double osy;
			// The signs of sin and cos pick the quadrant, and each branch computes the offsets osx
			// and osy for ZoomRotate. At rotation 0 with zoom 2, s is 0, so ws and both offsets
			// are 0, and a 40x20 bitmap gets sch 80 and scw 40.
			if (s >= 0.0 && c >= 0.0)
			{
				osx = ws * s;
				osy = -(ws * c);
			}
			else if (s >= 0.0 && c <= 0.0)
			{
				double theta = radian - 1.5707963267948966;
				double cv = System.Math.Cos(theta);
				osx = (double)bitmap.GetWidth() - cv * hc;
				osy = -(System.Math.Sin(theta) * hc);
			}
			else if (s <= 0.0 && c <= 0.0)
			{
				double theta = radian - 3.1415926535897931;
				double cv = System.Math.Sin(theta);
				double sv = System.Math.Cos(theta);
				osx = (double)bitmap.GetWidth() + cv * ws;
				osy = (double)bitmap.GetHeight() - sv * ws;
			}
			else
			{
				double theta = radian - 4.71238898038469;
				osx = -(System.Math.Cos(theta) * hc);
				double sv = System.Math.Sin(theta);
				osy = (double)bitmap.GetHeight() - sv * hc;
			}
			if (this.m_alt_bitmap != null && !System.Environment.HasShutdownStarted)
			{
				if (this.m_alt_bitmap.ReleaseObject() == 0)
				{
					this.m_alt_bitmap.DestroyBitmap();
				}
				this.m_alt_bitmap = null;
			}
			// Offsets are truncated to whole pixels and sizes to int before the call.
			this.m_alt_bitmap = bitmap.ZoomRotate((float)((int)osx), (float)((int)osy), (int)sch, (int)scw, (float)this.GetZoom(), this.GetRotationRads(), 24);
			// If an error is copied from m_bitmap, the new copy is discarded and width and height
			// stay as they were.
			if (this.m_copy_err(this.m_bitmap) != 0)
			{
				if (this.m_alt_bitmap != null && !System.Environment.HasShutdownStarted)
				{
					if (this.m_alt_bitmap.ReleaseObject() == 0)
					{
						this.m_alt_bitmap.DestroyBitmap();
					}
					this.m_alt_bitmap = null;
				}
			}
			else
			{
				// SetWidth and SetHeight mark the object dirty only when the size really changes.
				this.SetWidth(this.m_alt_bitmap.GetWidth());
				this.SetHeight(this.m_alt_bitmap.GetHeight());
			}
		}
	}
	else
	{
		// Untransformed: the copy is released and the box takes the plain bitmap's size.
		if (this.m_alt_bitmap != null && !System.Environment.HasShutdownStarted)
		{
			if (this.m_alt_bitmap.ReleaseObject() == 0)
			{
				this.m_alt_bitmap.DestroyBitmap();
			}
			this.m_alt_bitmap = null;
		}
		gtBitmap bitmap = this.m_bitmap;
		if (bitmap != null)
		{
			this.SetWidth(bitmap.GetWidth());
			this.SetHeight(this.m_bitmap.GetHeight());
		}
	}
}

	public void DeleteIcon()
{
	// Same teardown as DeleteDrawObject: the finalizer is suppressed, then run now through
	// reflection.
	System.GC.SuppressFinalize(this);
	typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
}
}
}
