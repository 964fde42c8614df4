/*
 * Draws a four-point rectangle object and answers hit and overlap tests for it. Until a position
 * is set, these tests return false; otherwise they defer to the base class.
 */
using System;
using System.Reflection;
using GpsToolsNET;
using GpsShapeNET;

namespace GpsViewNET
{
	internal class gtRectangle : gtRectObject
	{
		public gtRectangle()
			: base(4)
		{
		}

		/* #[ Public : */

		public override bool IsInside(gtPoint a)
		{
			// Without a position there is nothing to hit, so the base test is skipped.
			if (!HasPosition())
				return false;
			return base.IsInside(a);
		}

		public override void Draw(gtDrawHandle a, gtWindow b, gtThreadDrawing c)
		{
			System.Drawing.Rectangle rect = m_draw_rect(b);
			a.DrawRectangle(new gtPoint(rect.Left, rect.Top), new gtPoint(rect.Right, rect.Bottom), m_pen, m_brush);
		}

		public override bool Overlaps(gtDrawObject draw_object)
		{
			if (!HasPosition())
				return false;
			return base.Overlaps(draw_object);
		}

		public override bool OverlapsSegWin(gtWindow seg_win)
		{
			if (!HasPosition())
				return false;
			return base.OverlapsSegWin(seg_win);
		}
		public override void SetPosition(gtPosition a)
		{
			base.SetPosition(a);
		}

		public void Destroy()
		{
			// Suppressing first keeps the collector from finalizing again after the direct call
			// below.
			GC.SuppressFinalize(this);
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
		}
	}
}
