/*
 * Keeps a draw object defined by two corner points, each of which may be tied to a geographic
 * position that m_map projects into a point. Every point or position setter recomputes the
 * bounding box and centre through m_init_drawobject, so width, height and centre follow both
 * corners. MapRescaled and m_check_position_mod project the stored positions again, the second
 * only when a position's modified count has moved since it was last handled. Points and positions
 * are reference-counted, and each setter adds a reference to the new value before it releases the
 * old one.
 */
using System;
using System.Reflection;
using GpsToolsNET;
using GpsShapeNET;

namespace GpsViewNET
{
	internal class gtRectObject : gtDrawObject
	{
		public gtRectObject(int type)
			: base(type)
		{
			bool exit_for_exception = false;
			try
			{
				/*
				 * Initialize the member variables
				 */
				m_init(type);
				exit_for_exception = true;
			}
			finally
			{
				if (!exit_for_exception)
				{
					base.Destroy();
				}
			}
		}

		public override void MapRescaled()
		{

			// Each position that is set is reprojected; with neither set, the base class handles
			// the rescale.
			if (m_position1 != null || m_position2 != null)
			{
				// Passing the stored position back to its own setter projects it through the
				// current map again.
				if (m_position1 != null)
					SetPosition1(m_position1);
				if (m_position2 != null)
					SetPosition2(m_position2);
			}
			else
			{
				base.MapRescaled();
			}
		}

		/* #] Mapping : */

		public void SetPosition1(gtPosition pos)
		{
			if (m_err_num != 0)
				/* Clear the error stack */
				m_clear_err0();
			int x, y;
			gtPoint new_point;

			gtPoint old_point = m_point1;
			// The old coordinates are read first so the dirty check at the end can compare them
			// with the new point.
			x = old_point.GetX();
			y = old_point.GetY();

			new_point = m_map.ToPoint(pos);

			// If the projection fails, the old point stays but the new position is still stored.
			if (new_point != null)
			{
				if (m_point1 != null && !Environment.HasShutdownStarted)
				{
					if (m_point1.ReleaseObject() == 0)
					{
						gtPoint _p = m_point1;
						if (_p != null) _p.Destroy();
					}
					m_point1 = null;
				}
				m_point1 = new_point;
				/* steal reference */
			}

			if (pos != null)
				pos.AddReference();
			if (m_position1 != null && !Environment.HasShutdownStarted)
			{
				if (m_position1.ReleaseObject() == 0)
				{
					gtPosition _p = m_position1;
					if (_p != null) _p.Destroy();
				}
				m_position1 = null;
			}
			m_position1 = pos;

			/* calculate new position, width and height */
			m_init_drawobject();

			// The object is marked dirty only when the projected point actually moves; for
			// example, an old 10,20 that projects again to 10,20 leaves the flag as it is.
			if (x != m_point1.GetX() || y != m_point1.GetY())
				SetDirty(true);

		}

		public void SetPosition2(gtPosition pos)
		{
			if (m_err_num != 0)
				/* Clear the error stack */
				m_clear_err0();
			int x, y;
			gtPoint new_point;

			gtPoint old_point = m_point2;
			x = old_point.GetX();
			y = old_point.GetY();

			new_point = m_map.ToPoint(pos);

			if (new_point != null)
			{
				if (m_point2 != null && !Environment.HasShutdownStarted)
				{
					if (m_point2.ReleaseObject() == 0)
					{
						gtPoint _p = m_point2;
						if (_p != null) _p.Destroy();
					}
					m_point2 = null;
				}
				m_point2 = new_point;
				/* steal reference */
			}

			if (pos != null)
				pos.AddReference();
			if (m_position2 != null && !Environment.HasShutdownStarted)
			{
				if (m_position2.ReleaseObject() == 0)
				{
					gtPosition _p = m_position2;
					if (_p != null) _p.Destroy();
				}
				m_position2 = null;
			}
			m_position2 = pos;

			/* calculate new position, width and height */
			m_init_drawobject();

			if (x != m_point2.GetX() || y != m_point2.GetY())
				SetDirty(true);

		}

		public gtPosition GetPosition1()
		{
			gtPosition pos = m_position1;
			// The returned position carries an added reference that the caller owns.
			if (pos != null) pos.AddReference();
			return m_position1;
		}

		public gtPosition GetPosition2()
		{
			gtPosition pos = m_position2;
			if (pos != null) pos.AddReference();
			return m_position2;
		}

		public void SetPoint1(int x, int y)
		{
			if (m_err_num != 0)
				/* Clear the error stack */
				m_clear_err0();
			// Changes the existing point in place rather than replacing it, so anything else
			// holding this point sees the change.
			m_point1.SetX(x);
			m_point1.SetY(y);

			m_init_drawobject();
		}

		public void SetPoint1(gtPoint point)
		{
			if (m_err_num != 0)
				/* Clear the error stack */
				m_clear_err0();
			// The reference is added before the old point is released, so passing in the current
			// point cannot destroy it.
			if (point != null)
				point.AddReference();
			if (m_point1 != null && !Environment.HasShutdownStarted)
			{
				if (m_point1.ReleaseObject() == 0)
				{
					gtPoint _p = m_point1;
					if (_p != null) _p.Destroy();
				}
				m_point1 = null;
			}
			m_point1 = point;

			m_init_drawobject();
		}

		public void SetPoint2(int x, int y)
		{
			if (m_err_num != 0)
				/* Clear the error stack */
				m_clear_err0();
			m_point2.SetX(x);
			m_point2.SetY(y);

			m_init_drawobject();
		}

		public void SetPoint2(gtPoint point)
		{
			if (m_err_num != 0)
				/* Clear the error stack */
				m_clear_err0();
			if (point != null)
				point.AddReference();
			if (m_point2 != null && !Environment.HasShutdownStarted)
			{
				if (m_point2.ReleaseObject() == 0)
				{
					gtPoint _p = m_point2;
				if (_p != null) _p.Destroy();
				}
				m_point2 = null;
			}
			m_point2 = point;

			m_init_drawobject();
		}

		/* #] Position : */

		public bool HasPosition()
		{
			// True when either corner has a geographic position or the base class reports one.
			return m_position1 != null || m_position2 != null || base.HasPosition();
		}

		protected override void m_check_position_mod()
		{
			// The flag blocks re-entry while the SetPosition calls below run, and it is cleared
			// afterwards.
			if (m_check_position_mod_called == false)
			{
				m_check_position_mod_called = true;
				int new_mod, old_mod;
				gtPosition _pos1 = m_position1;
				gtPosition _pos2 = m_position2;
				if (_pos1  != null)
				{
					new_mod = _pos1.GetModifiedCount();
					old_mod = m_last_pos1_mod;
					// For example, if the last handled count is 3 and the position now reports 4,
					// the point is projected again and 4 is recorded.
					if (new_mod != old_mod)
					{
						SetPosition1(m_position1);
						m_last_pos1_mod = new_mod;
					}
				}
				if (_pos2 != null)
				{
					new_mod = _pos2.GetModifiedCount();
					old_mod = m_last_pos2_mod;
					if (new_mod != old_mod)
					{
						SetPosition2(m_position2);
						m_last_pos2_mod = new_mod;
					}
				}
				m_check_position_mod_called = false;
			}

		}

		private void m_init(int type)
		{
			m_point1 = new gtPoint();
			m_point2 = new gtPoint();

			m_position1 = null;
			m_position2 = null;

			m_check_position_mod_called = false;
			// Both counts start at 0, so a position whose count is not 0 is projected again on the
			// first check.
			m_last_pos1_mod = 0;
			m_last_pos2_mod = 0;
		}

		private void m_init_drawobject()
		{
			/* override to handle negative points already */

			gtPoint point1, point2;
			int left, top, right, bottom, width, height;
			point1 = m_point1;
			point2 = m_point2;

			// Builds a normalized box whatever corner order is used; points 30,5 and 10,25 give
			// left 10, top 5, right 30, bottom 25, width 20, height 20, centre 20,15.
			if (point1.GetX() < point2.GetX())
				left = point1.GetX();
			else
				left = point2.GetX();

			if (point1.GetY() < point2.GetY())
				top = point1.GetY();
			else
				top = point2.GetY();

			if (point1.GetX() > point2.GetX())
				right = point1.GetX();
			else
				right = point2.GetX();

			if (point1.GetY() > point2.GetY())
				bottom = point1.GetY();
			else
				bottom = point2.GetY();

			width = right - left; /* left to right */
			SetWidth(width);
			height = bottom - top; /* top to bottom */
			SetHeight(height);

			// Integer division rounds the centre down, so a width of 5 adds 2 to left.
			SetPoint(width / 2 + left, height / 2 + top);
		}

		public void Destroy()
		{
			GC.SuppressFinalize(this);
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
		}

		/* #[ Private Member Variables  : */

		protected gtPoint m_point1; /* first object position */
		protected gtPoint m_point2; /* second object position */
		gtPosition m_position1; /* geographical position of first point */
		gtPosition m_position2; /* geographical position of second point */
		/// <summary>
		/// Set while m_check_position_mod is running.
		/// </summary>
		bool m_check_position_mod_called; /* private variable to prevent recursions */
		int
		   m_last_pos1_mod,
		   /* note what modification count that has been processed already */
		   m_last_pos2_mod;
		   /* note what modification count that has been processed */
		/* #] Private Member Variables  : */
	}
}
