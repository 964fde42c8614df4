/*
 * Hit-tests, draws and overlap-tests an ellipse that fills the object's bounding box, and treats
 * an object with no position as neither hit nor overlapping.
 */
using System;
using System.Reflection;
using GpsToolsNET;
using GpsShapeNET;

namespace GpsViewNET
{
	internal class gtEllipse : gtDrawObject
	{
		public gtEllipse()
			: base(3)
		{
		}

		public override bool IsInside(gtPoint a)
		{
			if (!HasPosition())
				return false;

			if (!base.IsInside(a))
				return false;

			/* First calculate the center of the ellipse and save it in xmid and ymid */
			/* Then flatten a and to 0,0 to prepare for the equation. */
			float
			  xmid, ymid,
			  x, y;

			xmid = GetWidth() * 0.5f;
			ymid = GetHeight() * 0.5f;
			x = (float)(a.GetX() - GetLeft() - xmid);
			y = (float)(a.GetY() - GetTop() - ymid);

			// The point is moved relative to the box centre and put into the ellipse equation; for
			// a 20 by 10 box at 0,0, point 15,5 gives 0.25 and is inside, while 20,10 gives 2 and
			// is outside.
			return ((y * y) / (ymid * ymid) + (x * x) / (xmid * xmid) <= 1) ? true : false;
		}

		public override void Draw(gtDrawHandle a, gtWindow b, gtThreadDrawing c)
		{
			System.Drawing.Rectangle rect = m_draw_rect(b);
			a.DrawEllipse(new gtPoint(rect.Left, rect.Top), new gtPoint(rect.Right, rect.Bottom), m_pen, m_brush);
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

		public void Destroy()
		{
			GC.SuppressFinalize(this);
			// Suppresses finalization, then runs object's Finalize through reflection.
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
		}
	}
}
