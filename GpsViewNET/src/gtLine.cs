using System;
using System.Reflection;
using GpsToolsNET;
using GpsShapeNET;

namespace GpsViewNET
{
	/// <summary>
	/// Line from point1 to point2; hit testing uses the pen width around the segment within the
	/// bounding box.
	/// </summary>
	internal class gtLine : gtRectObject
	{
		public gtLine()
			: base(2)
		{
		}

		public override bool IsInside(gtPoint a)
		{
			if (!HasPosition())
				return false;

			if (!base.IsInside(a))
				return false;

			float
			  thickness;/* thickness of line we are testing */
			float
			  halfThickness;

			float
			  X, Y,/* Where is the point */
			  XP1, YP1, XP2, YP2,/* line end points */
			  x, y, Xp, Yp,/* line slope points */
			  Dir,/* Vector direction */
			  V;
			float d1;

			bool bInside = false;/* the returned value */
			/* Let 0,0 be the upper left corner of the rectangle and translate X,Y */

			halfThickness = (float)m_pen.GetWidth() * 0.5f;
			// Despite its name, this holds half the pen width, so the tolerance band is the full
			// pen width.
			thickness = halfThickness;
			int left = GetLeft();
			int top = GetTop();
			gtPoint _pt;

			_pt = m_point1;
			X = (float)(((float)_pt.GetX()) - left);
			XP1 = X;
			Y = (float)(((float)_pt.GetY()) - top);
			YP1 = Y;

			_pt = m_point2;
			X = (float)(((float)_pt.GetX()) - left);
			XP2 = X;
			Y = (float)(((float)_pt.GetY()) - top);
			YP2 = Y;


			y = (YP2 - YP1);
			x = (XP2 - XP1);

			X = (float)(((float)a.GetX()) - left);
			Y = (float)(((float)a.GetY()) - top);

			// Zero-length lines never register a hit.
			bInside = false;

			/* is the point on the line */
			if (x == 0 && y == 0)
				return bInside;

			if (x < 0)
				d1 = -x;
			else
				d1 = x;

			if (y < 0)
				Xp = -y;
			else
				Xp = y;

			/* if we got a square */
			if (d1 > Xp)
			{
				/* first test if we are actually between ends */
				if ((X <= XP2 && X >= XP1) || X >= XP2 && X <= XP1)
				{
					V = (y / x);
					if (V > 0)
						Yp = (V * X);
					else
						Yp = ((float)GetHeight() + (V * X));

					/* see if within thickness */
					if ((Yp + thickness) >= Y && (Yp - thickness) <= Y)
						bInside = true;
				}/* x */
			}
			else
			{
				/* first test if we are actually between ends */
				if ((Y <= YP2 && Y >= YP1) || Y >= YP2 && Y <= YP1)
				{
					V = (x / y);
					if (V > 0)
						Xp = (V * Y);
					else
						Xp = ((float)GetWidth() + (V * Y));

					/* see if within thickness */
					if ((Xp + thickness) >= X && (Xp - thickness) <= X)
						bInside = true;
				}/* y */
			}/* square */

			return bInside;
		}

		public override void Draw(gtDrawHandle a, gtWindow b, gtThreadDrawing c)
		{
			a.DrawLine(new gtPoint(m_point1.GetX() - b.GetLeft(), m_point1.GetY() - b.GetTop()),
				new gtPoint(m_point2.GetX() - b.GetLeft(), m_point2.GetY() - b.GetTop()), m_pen);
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
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
		}
	}
}
