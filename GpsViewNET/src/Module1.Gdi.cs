using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;

namespace GpsViewNET
{
	/// <summary>
	/// The Win32 drawing calls that the draw handles make, written over System.Drawing. Pens,
	/// brushes, bitmaps and memory device contexts are kept in a table under int handles; a device
	/// context handed in from outside (Graphics.GetHdc) is an IntPtr and is drawn on through
	/// Graphics.FromHdc. Colours are COLORREFs, 0x00BBGGRR.
	/// </summary>
	internal static partial class Module1
	{
		/// <summary>
		/// A memory device context: the objects selected into it, and a Graphics on its bitmap.
		/// </summary>
		private class gdi_dc
		{
			public int bitmap, pen, brush;
			public Graphics graphics;
		}

		/// <summary>
		/// A pen or a brush; a null one draws nothing (PS_NULL, NULL_BRUSH).
		/// </summary>
		private class gdi_object
		{
			public object value;
			public bool stock;
		}

		private static readonly Dictionary<int, object> m_gdi = new Dictionary<int, object>();
		private static readonly Dictionary<int, int> m_stock = new Dictionary<int, int>();

		private const int PS_NULL = 5;
		private const int BITSPIXEL = 12;
		private const int PLANES = 14;
		private const int WHITE_BRUSH = 0;
		private const int NULL_BRUSH = 5;
		private const int BLACK_PEN = 7;

		private static int m_add(object value)
		{
			lock (m_gdi)
			{
				int handle = gtHandle.CreateNewHandle();
				m_gdi[handle] = value;
				return handle;
			}
		}

		private static T m_get<T>(int handle) where T : class
		{
			object value;
			lock (m_gdi)
				m_gdi.TryGetValue(handle, out value);
			return value as T;
		}

		public static System.Drawing.Color ColorFromRef(uint color)
		{
			return System.Drawing.Color.FromArgb((int)(color & 0xFF), (int)((color >> 8) & 0xFF), (int)((color >> 16) & 0xFF));
		}

		public static int GetStockObject(int index)
		{
			lock (m_gdi)
			{
				int handle;
				if (!m_stock.TryGetValue(index, out handle))
				{
					object value = null;
					if (index == WHITE_BRUSH)
						value = new SolidBrush(System.Drawing.Color.White);
					else if (index == BLACK_PEN)
						value = new System.Drawing.Pen(System.Drawing.Color.Black);
					handle = m_add(new gdi_object { value = value, stock = true });
					m_stock[index] = handle;
				}
				return handle;
			}
		}

		public static int CreatePen(int style, int width, uint color)
		{
			System.Drawing.Pen pen = null;
			if (style != PS_NULL)
			{
				pen = new System.Drawing.Pen(ColorFromRef(color), width < 1 ? 1 : width);
				if (style >= 1 && style <= 4)
					pen.DashStyle = (DashStyle)style;
			}
			return m_add(new gdi_object { value = pen });
		}

		public static int CreateSolidBrush(uint color)
		{
			return m_add(new gdi_object { value = new SolidBrush(ColorFromRef(color)) });
		}

		/// <summary>
		/// HS_HORIZONTAL (0) to HS_DIAGCROSS (5); the hatch lies over what is beneath it.
		/// </summary>
		public static int CreateHatchBrush(int style, uint color)
		{
			HatchStyle[] styles = { HatchStyle.Horizontal, HatchStyle.Vertical, HatchStyle.ForwardDiagonal,
				HatchStyle.BackwardDiagonal, HatchStyle.Cross, HatchStyle.DiagonalCross };
			return m_add(new gdi_object { value = new HatchBrush(styles[style], ColorFromRef(color), System.Drawing.Color.Transparent) });
		}

		/// <summary>
		/// A bitmap object from a System.Drawing bitmap, which the table then owns.
		/// </summary>
		public static int CreateBitmap(Bitmap bitmap)
		{
			return m_add(bitmap);
		}

		/// <summary>
		/// A memory device context with a 1 by 1 bitmap, a black pen and a white brush selected.
		/// </summary>
		public static int CreateCompatibleDC(IntPtr hdc)
		{
			gdi_dc dc = new gdi_dc();
			dc.bitmap = CreateBitmap(new Bitmap(1, 1, PixelFormat.Format24bppRgb));
			dc.pen = GetStockObject(BLACK_PEN);
			dc.brush = GetStockObject(WHITE_BRUSH);
			dc.graphics = Graphics.FromImage(m_get<Bitmap>(dc.bitmap));
			return m_add(dc);
		}

		/// <summary>
		/// Selects a pen, a brush or a bitmap into the device context and returns the one of its
		/// kind that was selected before, or 0.
		/// </summary>
		public static int SelectObject(int hdc, int obj)
		{
			gdi_dc dc = m_get<gdi_dc>(hdc);
			object value = m_get<object>(obj);
			if (dc == null || value == null)
				return 0;
			int old;
			lock (dc)
			{
				if (value is Bitmap)
				{
					old = dc.bitmap;
					dc.bitmap = obj;
					dc.graphics.Dispose();
					dc.graphics = Graphics.FromImage((Bitmap)value);
				}
				else if (((gdi_object)value).value is System.Drawing.Brush || m_is_null_brush(obj))
				{
					old = dc.brush;
					dc.brush = obj;
				}
				else
				{
					old = dc.pen;
					dc.pen = obj;
				}
			}
			return old;
		}

		private static bool m_is_null_brush(int obj)
		{
			int handle;
			lock (m_gdi)
				return m_stock.TryGetValue(NULL_BRUSH, out handle) && handle == obj;
		}

		public static bool DeleteObject(int obj)
		{
			object value = m_get<object>(obj);
			gdi_object gdi = value as gdi_object;
			if (value == null || (gdi != null && gdi.stock))
				return false;
			lock (m_gdi)
				m_gdi.Remove(obj);
			IDisposable disposable = (gdi != null ? gdi.value : value) as IDisposable;
			if (disposable != null)
				disposable.Dispose();
			return true;
		}

		public static bool DeleteDC(int hdc)
		{
			gdi_dc dc = m_get<gdi_dc>(hdc);
			if (dc == null)
				return false;
			lock (m_gdi)
				m_gdi.Remove(hdc);
			dc.graphics.Dispose();
			return true;
		}

		public static int GetDeviceCaps(int hdc, int index)
		{
			switch (index)
			{
				case BITSPIXEL: return 24;
				case PLANES: return 1;
			}
			return 0;
		}

		/// <summary>
		/// The Graphics of a memory device context, on the bitmap selected into it.
		/// </summary>
		public static Graphics GetGraphics(int hdc)
		{
			gdi_dc dc = m_get<gdi_dc>(hdc);
			return dc != null ? dc.graphics : null;
		}

		/// <summary>
		/// The bitmap selected into a memory device context.
		/// </summary>
		public static Bitmap GetBitmap(int hdc)
		{
			gdi_dc dc = m_get<gdi_dc>(hdc);
			return dc != null ? m_get<Bitmap>(dc.bitmap) : null;
		}

		private static void m_selected(int hdc, out Graphics g, out System.Drawing.Pen pen, out System.Drawing.Brush brush)
		{
			gdi_dc dc = m_get<gdi_dc>(hdc);
			g = dc != null ? dc.graphics : null;
			gdi_object p = dc != null ? m_get<gdi_object>(dc.pen) : null;
			gdi_object b = dc != null ? m_get<gdi_object>(dc.brush) : null;
			pen = p != null ? p.value as System.Drawing.Pen : null;
			brush = b != null ? b.value as System.Drawing.Brush : null;
		}

		/// <summary>
		/// Fills the box with the selected brush and outlines it with the selected pen; right and
		/// bottom are outside.
		/// </summary>
		public static bool Ellipse(int hdc, int left, int top, int right, int bottom)
		{
			Graphics g; System.Drawing.Pen pen; System.Drawing.Brush brush;
			m_selected(hdc, out g, out pen, out brush);
			if (g == null)
				return false;
			if (brush != null)
				g.FillEllipse(brush, left, top, right - left, bottom - top);
			if (pen != null)
				g.DrawEllipse(pen, left, top, right - left - 1, bottom - top - 1);
			return true;
		}

		public static bool Rectangle(int hdc, int left, int top, int right, int bottom)
		{
			Graphics g; System.Drawing.Pen pen; System.Drawing.Brush brush;
			m_selected(hdc, out g, out pen, out brush);
			if (g == null)
				return false;
			if (brush != null)
				g.FillRectangle(brush, left, top, right - left, bottom - top);
			if (pen != null)
				g.DrawRectangle(pen, left, top, right - left - 1, bottom - top - 1);
			return true;
		}

		/// <summary>
		/// Draws the lines between the points with the selected pen.
		/// </summary>
		public static bool Polyline(int hdc, System.Drawing.Point[] points)
		{
			Graphics g; System.Drawing.Pen pen; System.Drawing.Brush brush;
			m_selected(hdc, out g, out pen, out brush);
			if (g == null || points.Length < 2)
				return false;
			if (pen != null)
				g.DrawLines(pen, points);
			return true;
		}

		/// <summary>
		/// Fills the closed polygon with the selected brush and outlines it with the selected pen.
		/// </summary>
		public static bool Polygon(int hdc, System.Drawing.Point[] points)
		{
			Graphics g; System.Drawing.Pen pen; System.Drawing.Brush brush;
			m_selected(hdc, out g, out pen, out brush);
			if (g == null || points.Length < 2)
				return false;
			if (brush != null)
				g.FillPolygon(brush, points);
			if (pen != null)
				g.DrawPolygon(pen, points);
			return true;
		}

		/// <summary>
		/// A 32-bit copy of the bitmap in which the pixels of the key colour are transparent, for
		/// drawing it over another (libgdiplus draws a colour key as white).
		/// </summary>
		public static unsafe Bitmap TransparentCopy(Bitmap source, System.Drawing.Color key)
		{
			System.Drawing.Rectangle rect = new System.Drawing.Rectangle(0, 0, source.Width, source.Height);
			Bitmap copy = new Bitmap(source.Width, source.Height, PixelFormat.Format32bppArgb);
			BitmapData from = source.LockBits(rect, ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
			BitmapData to = copy.LockBits(rect, ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
			int rgb = key.ToArgb() & 0xFFFFFF;
			for (int y = 0; y < rect.Height; y++)
			{
				int* p = (int*)((byte*)from.Scan0 + y * from.Stride);
				int* q = (int*)((byte*)to.Scan0 + y * to.Stride);
				for (int x = 0; x < rect.Width; x++)
					q[x] = (p[x] & 0xFFFFFF) == rgb ? 0 : p[x];
			}
			source.UnlockBits(from);
			copy.UnlockBits(to);
			return copy;
		}

		/// <summary>
		/// Copies a block of the source context's bitmap to a device context from outside.
		/// </summary>
		public static bool BitBlt(IntPtr hdcDest, int x, int y, int width, int height, int hdcSrc, int xSrc, int ySrc, uint rop)
		{
			Bitmap source = GetBitmap(hdcSrc);
			if (source == null || hdcDest == IntPtr.Zero)
				return false;
			using (Graphics g = Graphics.FromHdc(hdcDest))
				g.DrawImage(source, new System.Drawing.Rectangle(x, y, width, height), xSrc, ySrc, width, height, GraphicsUnit.Pixel);
			return true;
		}
	}
}
