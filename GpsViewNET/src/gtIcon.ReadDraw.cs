using System;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
internal partial class gtIcon
{
private void m_init()
{
	this.m_file = null;
	this.m_file_pos = 0;
	this.m_bitmap = null;
	this.m_alt_bitmap = null;
	this.m_name = null;
	this.m_guid = null;
	this.m_description = null;
	this.m_metadata = null;
}

public gtString GetName()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (this.m_name != null)
	{
		this.m_name.AddReference();
	}
	return this.m_name;
}

public void SetName(gtString a)
{
	if (a != null)
	{
		a.AddReference();
	}
	if (this.m_name != null && !System.Environment.HasShutdownStarted && this.m_name.ReleaseObject() == 0)
	{
		this.m_name.DestroyObject();
	}
	this.m_name = a;
}

public gtString GetDescription()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (this.m_description != null)
	{
		this.m_description.AddReference();
	}
	return this.m_description;
}

/// <summary>
/// The icon's bitmap, read from the library file the first time, with a reference for the
/// caller; the icon takes its size.
/// </summary>
public gtBitmap GetBitmap()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (this.m_bitmap == null && this.m_file != null)
	{
		gtBitmap bitmap = new gtBitmap();
		bitmap.Read((gtEncryptedFile)this.m_file, this.m_file_pos);
		if (this.m_copy_err(bitmap) != 0)
		{
			return null;
		}
		if (this.m_header.transparent != 0)
		{
			int color = this.m_header.color;
			bitmap.SetTransparent(new gtBrush((color >> 16) & 0xFF, (color >> 8) & 0xFF, color & 0xFF));
		}
		this.m_bitmap = bitmap;
		this.SetDirty(true);
		this.m_do_zoom_rotate();
	}
	if (this.m_bitmap != null)
	{
		this.m_bitmap.AddReference();
	}
	return this.m_bitmap;
}

/// <summary>
/// Reads an icon as gtMapLib stores it: name, description, whether it has a transparent colour
/// and which (0x00RRGGBB), metadata, and the bitmap, whose size is read now and the rest when
/// the icon is first drawn.
/// </summary>
public unsafe void Read(gtEncryptedFile file)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	this.SetName(gtMapLib.ReadString(file));
	this.SetDescription(gtMapLib.ReadString(file));
	gt_icon_header header;
	file.Read(&header, 8);
	this.m_header = header;
	gtMetaData metadata = new gtMetaData();
	metadata.Read(file);
	this.SetMetaData(metadata);
	if (this.m_copy_err(file) != 0 || this.m_copy_err(metadata) != 0)
	{
		return;
	}
	this.m_file_pos = file.Tell();
	BITMAPINFOHEADER bitmap;
	file.Read(&bitmap, 40);
	this.SetWidth(bitmap.biWidth);
	this.SetHeight(bitmap.biHeight);
	file.AddReference();
	this.m_file = file;
}

/// <summary>
/// Makes this icon show the library icon: it shares its file, bitmap, description and metadata.
/// </summary>
public void CopyIcon(gtIcon icon)
{
	this.m_header = icon.m_header;
	this.m_file_pos = icon.m_file_pos;
	if (icon.m_file != null)
	{
		icon.m_file.AddReference();
	}
	this.m_file = icon.m_file;
	this.SetDescription(icon.m_description);
	this.SetMetaData(icon.m_metadata);
	gtBitmap bitmap = icon.GetBitmap();
	this.m_bitmap = bitmap;
	this.m_do_zoom_rotate();
}

/// <summary>
/// Draws the bitmap, zoomed and rotated when the icon is, at the icon's place in the window.
/// </summary>
public override void Draw(gtDrawHandle a, gtWindow b, gtThreadDrawing c)
{
	gtBitmap bitmap = this.GetBitmap();
	if (bitmap != null && !System.Environment.HasShutdownStarted && bitmap.ReleaseObject() == 0)
	{
		bitmap.DestroyBitmap();
	}
	bitmap = this.m_alt_bitmap != null ? this.m_alt_bitmap : this.m_bitmap;
	if (bitmap != null)
	{
		a.DrawBitmap(bitmap, this.GetLeft() - b.GetLeft(), this.GetTop() - b.GetTop());
	}
}
}
}
