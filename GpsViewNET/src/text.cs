/*
 * Holds a label's text attributes and implements a label draw object that sizes itself by
 * measuring its text. gtTextFont stores size, face, colour pen and style flags; its counted
 * members are swapped by referencing the new value before releasing the old. gtLabel keeps text,
 * alignment, font and an optional manual width and height. It cannot measure until its first Draw
 * supplies a draw handle. After that, every change to text, font, pen, brush or manual size
 * recomputes its width and height through m_recalc_size.
 */
using gtConst;

namespace GpsViewNET
{
	using System;
	using System.Runtime.InteropServices;
	using System.Reflection;
	using System.Runtime.CompilerServices;
	using System.Windows.Forms;
	using gtLib;

	internal class gtTextFont : gtObject
	{
		private double m_size;
		private gtString m_face;
		private gtPen m_color;
		private bool m_italic;
		private bool m_bold;

		public double GetSize()
		{
			return this.m_size;
		}

		public void SetSize(double v)
		{
			this.m_size = v;
		}

		public gtString GetFace()
		{
			// Takes a reference for the caller, who must release it.
			gtString face = this.m_face;
			if (face != null)
			{
				face.AddReference();
			}
			return this.m_face;
		}

		/// <summary>
		/// Setting the face already held is harmless because the new reference is taken before the
		/// old is released; null clears the face.
		/// </summary>
		public void SetFace(gtString face)
		{
			if (face != null)
			{
				face.AddReference();
			}
			if (this.m_face != null && !Environment.HasShutdownStarted)
			{
				if (this.m_face.ReleaseObject() == 0)
				{
					gtString face2 = this.m_face;
					if (face2 != null)
					{
						face2.DestroyObject();
					}
				}
				this.m_face = null;
			}
			this.m_face = face;
		}

		public gtPen GetColor()
		{
			gtPen color = this.m_color;
			if (color != null)
			{
				color.AddReference();
			}
			return this.m_color;
		}

		/// <summary>
		/// Works like SetFace, except that a pen whose count reaches zero is destroyed with
		/// DestroyPen.
		/// </summary>
		public void SetColor(gtPen color)
		{
			if (color != null)
			{
				color.AddReference();
			}
			if (this.m_color != null && !Environment.HasShutdownStarted)
			{
				if (this.m_color.ReleaseObject() == 0)
				{
					gtPen color2 = this.m_color;
					if (color2 != null)
					{
						color2.DestroyPen();
					}
				}
				this.m_color = null;
			}
			this.m_color = color;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool GetItalic()
		{
			return this.m_italic;
		}

		public void SetItalic([MarshalAs(UnmanagedType.U1)] bool v)
		{
			this.m_italic = v;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool GetBold()
		{
			return this.m_bold;
		}

		public void SetBold([MarshalAs(UnmanagedType.U1)] bool v)
		{
			this.m_bold = v;
		}

		public void Destroy()
		{
			System.GC.SuppressFinalize(this);
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
		}
	}

	internal class gtLabel : gtDrawObject
	{
		private gtString m_text;
		private int m_text_halign;
		private int m_text_valign;
		private int m_manual_width;
		private int m_manual_height;
		private gtTextFont m_text_font;
		private gtDrawHandle m_draw_handle;

		/// <summary>
		/// If m_init throws, finally destroys the half-built object and the exception still
		/// propagates.
		/// </summary>
		public gtLabel() : base(5)
		{
			bool flag = false;
			try
			{
				this.m_init();
				flag = true;
			}
			finally
			{
				if (!flag)
				{
					this.DestroyObject();
				}
			}
		}

		/// <summary>
		/// A label without a position is never hit; Overlaps and OverlapsSegWin apply the same
		/// rule.
		/// </summary>
		[return: MarshalAs(UnmanagedType.U1)]
		public override bool IsInside(gtPoint point)
		{
			bool hasPosition = this.HasPosition();
			return hasPosition && base.IsInside(point);
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public override bool Overlaps(gtDrawObject draw_object)
		{
			bool hasPosition = this.HasPosition();
			return hasPosition && base.Overlaps(draw_object);
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public override bool OverlapsSegWin(gtWindow seg_win)
		{
			bool hasPosition = this.HasPosition();
			return hasPosition && base.OverlapsSegWin(seg_win);
		}

		/// <summary>
		/// 0 means this dimension follows the measured text, as m_recalc_size shows.
		/// </summary>
		public void SetWidth(int v)
		{
			this.m_manual_width = v;
			this.m_recalc_size();
		}

		public void SetHeight(int v)
		{
			this.m_manual_height = v;
			this.m_recalc_size();
		}

		/// <summary>
		/// Pen width and brush transparency set the padding around the text, so both setters
		/// recompute the size.
		/// </summary>
		public void SetPen(gtPen pen)
		{
			base.SetPen(pen);
			this.m_recalc_size();
		}

		public void SetBrush(gtBrush brush)
		{
			base.SetBrush(brush);
			this.m_recalc_size();
		}

		public void SetText(gtString text)
		{
			if (this.m_err_num != 0)
			{
				this.m_clear_err0();
			}
			if (text != null)
			{
				text.AddReference();
			}
			if (this.m_text != null && !Environment.HasShutdownStarted)
			{
				if (this.m_text.ReleaseObject() == 0)
				{
					gtString text2 = this.m_text;
					if (text2 != null)
					{
						text2.DestroyObject();
					}
				}
				this.m_text = null;
			}
			this.m_text = text;
			// Marks the label dirty and resizes it, so a longer text widens it once a draw handle
			// exists.
			this.SetDirty(true);
			this.m_recalc_size();
		}

		/// <summary>
		/// The text, with a reference for the caller.
		/// </summary>
		public gtString GetText()
		{
			gtString text = this.m_text;
			if (text != null)
			{
				text.AddReference();
			}
			return this.m_text;
		}

		/// <summary>
		/// AlignType of the text in the label: centre, left or right.
		/// </summary>
		public void SetTextHAlign(int v)
		{
			this.m_text_halign = v;
			this.SetDirty(true);
		}

		/// <summary>
		/// AlignType of the text in the label: centre, top or bottom.
		/// </summary>
		public void SetTextVAlign(int v)
		{
			this.m_text_valign = v;
			this.SetDirty(true);
		}

		/// <summary>
		/// The first draw handle measures the label; then its box is drawn with the text.
		/// </summary>
		public override void Draw(gtDrawHandle a, gtWindow b, gtThreadDrawing c)
		{
			// A drawing pass measures and draws the text on the map control's thread.
			if (c != null && c.OnControlThread(() => this.Draw(a, b, null)))
			{
				return;
			}
			// Only the first handle is kept, with a reference, for later measuring; later handles
			// are only drawn with.
			if (this.m_draw_handle == null)
			{
				a.AddReference();
				this.m_draw_handle = a;
				this.m_recalc_size();
			}
			// The window is built from the rectangle for this view, used for one DrawLabel call
			// and then released.
			System.Drawing.Rectangle rect = this.m_draw_rect(b);
			gtWindow win = new gtWindow(rect.Left, rect.Top, rect.Width, rect.Height);
			a.DrawLabel(win, this.m_text, this.m_text_font, this.m_text_halign, this.m_text_valign, this.m_pen, this.m_brush, true);
			if (!Environment.HasShutdownStarted && win.ReleaseObject() == 0)
			{
				win.DestroyWindow();
			}
		}

		public int GetTextHAlign()
		{
			return this.m_text_halign;
		}

		public int GetTextVAlign()
		{
			return this.m_text_valign;
		}

		public gtTextFont GetTextFont()
		{
			if (this.m_err_num != 0)
			{
				this.m_clear_err0();
			}
			gtTextFont text_font = this.m_text_font;
			if (text_font != null)
			{
				text_font.AddReference();
			}
			return this.m_text_font;
		}

		public void SetTextFont(gtTextFont text_font)
		{
			if (this.m_err_num != 0)
			{
				this.m_clear_err0();
			}
			if (text_font != null)
			{
				text_font.AddReference();
			}
			if (this.m_text_font != null && !Environment.HasShutdownStarted)
			{
				if (this.m_text_font.ReleaseObject() == 0)
				{
					gtTextFont text_font2 = this.m_text_font;
					if (text_font2 != null)
					{
						text_font2.Destroy();
					}
				}
				this.m_text_font = null;
			}
			this.m_text_font = text_font;
			this.SetDirty(true);
			this.m_recalc_size();
		}

		/// <summary>
		/// Does nothing before the first Draw, and with both manual sizes set it uses them
		/// unchanged. Otherwise it measures the text, with an opaque brush inside a window shrunk
		/// by 2 plus the pen width on each side, then adds that padding back. Example: manual width
		/// 100, height 0, pen width 1: the measuring width is 94, a measured height of 12 becomes
		/// 18, and the label ends 100 by 18.
		/// </summary>
		private void m_recalc_size()
		{
			if (this.m_draw_handle != null)
			{
				int width = this.m_manual_width;
				int height = this.m_manual_height;
				if (width == 0 || height == 0)
				{
					if (!this.m_brush.GetTransparent())
					{
						if (width != 0)
						{
							width = (-2 - this.m_pen.GetWidth()) * 2 + width;
							// A manual size smaller than the border measures as zero.
							if (width < 0)
							{
								width = 0;
							}
						}
						if (height != 0)
						{
							height = (-2 - this.m_pen.GetWidth()) * 2 + height;
							if (height < 0)
							{
								height = 0;
							}
						}
					}
					gtWindow seg_win = new gtWindow(0, 0, width, height);
					// seg_win's width and height are read back after this call, so DrawLabel is
					// relied on to set them; the last argument is false here and true in Draw.
					this.m_draw_handle.DrawLabel(seg_win, this.m_text, this.m_text_font, this.m_text_halign, this.m_text_valign, this.m_pen, this.m_brush, false);
					int textWidth = seg_win.GetWidth();
					int textHeight = seg_win.GetHeight();
					if (!this.m_brush.GetTransparent())
					{
						gtPen pen = this.m_pen;
						textWidth = pen.GetWidth() * 2 + textWidth + 4;
						textHeight = pen.GetWidth() * 2 + textHeight + 4;
					}
					// A manual dimension always wins over the measured one.
					width = (this.m_manual_width == 0) ? textWidth : this.m_manual_width;
					height = (this.m_manual_height == 0) ? textHeight : this.m_manual_height;
					if (seg_win != null && !Environment.HasShutdownStarted && seg_win.ReleaseObject() == 0)
					{
						seg_win.DestroyWindow();
					}
				}
				base.SetWidth(width);
				base.SetHeight(height);
			}
		}

		/// <summary>
		/// Defaults: no text, alignment 0, a fresh font, manual sizes 0 so both follow the text,
		/// and a white brush.
		/// </summary>
		private void m_init()
		{
			this.m_text = null;
			this.m_text_halign = 0;
			this.m_text_valign = 0;
			this.m_text_font = new gtTextFont();
			this.m_draw_handle = null;
			this.m_manual_width = 0;
			this.m_manual_height = 0;
			this.m_brush.SetRed(255);
			this.m_brush.SetGreen(255);
			this.m_brush.SetBlue(255);
		}

		public void Destroy()
		{
			System.GC.SuppressFinalize(this);
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
		}
	}
}
