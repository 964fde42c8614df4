/*
 * Gives each wrapper class a private error check that hands its native object to
 * gtError.m_throw_err, and adds Map's disposal guard and NewMapShape, plus Icon's ID, Position and
 * Rotation properties. Setters call the native setter first and then the error check, so an error
 * from that call reaches the caller as an exception.
 */
using System;

namespace GpsViewNET
{
	// Each public class throws the error that the last call left on the object behind it.
	public partial class Map
	{
		private void m_check_error() { gtError.m_throw_err(gt_viewer); }

		private void m_check_disposed()
		{
			if (m_disposed)
				throw new ObjectDisposedException(GetType().Name);
		}

		/// <summary>
		/// Creates a new MapShape on this Map from a GpsShapeNET.Shape; the shape's nodes are drawn
		/// as its polygon or line.
		/// </summary>
		public MapShape NewMapShape(GpsShapeNET.Shape Shape)
		{
			// Checked first, so a disposed Map throws before gt_viewer is used.
			m_check_disposed();
			// The managed shape is wrapped in a new gtShape before it is passed to the viewer.
			gtMapShape map_shape = gt_viewer.NewMapShape(new gtShape(Shape));
			m_check_error();
			MapShape result = map_shape != null ? new MapShape(map_shape) : null;
			// The MapShape constructor adds its own reference, so the reference returned by the
			// viewer is released here, and the native object is destroyed when its count reaches
			// zero. The release is skipped once shutdown has started.
			if (map_shape != null && !Environment.HasShutdownStarted && map_shape.ReleaseObject() == 0) map_shape.DestroyObject();
			// Null when the viewer returned no map shape.
			return result;
		}
	}

	public partial class MapData { private void m_check_error() { gtError.m_throw_err(m_gtMap); } }
	public partial class IconData { private void m_check_error() { gtError.m_throw_err(m_gtIcon); } }
	public partial class MapLib { private void m_check_error() { gtError.m_throw_err(m_gtMapLib); } }
	public partial class Label { private void m_check_error() { gtError.m_throw_err(m_gtLabel); } }
	public partial class LabelTemplate { private void m_check_error() { gtError.m_throw_err(m_gtLabelTemplate); } }
	public partial class MapShapeFile { private void m_check_error() { gtError.m_throw_err(m_gtMapShapeFile); } }
	public partial class Ellipse { private void m_check_error() { gtError.m_throw_err(m_gtEllipse); } }
	public partial class Rectangle { private void m_check_error() { gtError.m_throw_err(m_gtRectangle); } }
	public partial class Line { private void m_check_error() { gtError.m_throw_err(m_gtLine); } }
	public partial class MapShape { private void m_check_error() { gtError.m_throw_err(m_gtMapShape); } }
	public partial class Layer { private void m_check_error() { gtError.m_throw_err(m_gtLayer); } }
	public partial class Layers { private void m_check_error() { gtError.m_throw_err(m_gtLayers); } }
	public partial class TextFont { private void m_check_error() { gtError.m_throw_err(m_gtTextFont); } }

	public partial class Icon
	{
		private void m_check_error() { gtError.m_throw_err(m_gtIcon); }

		public int ID
		{
			get { return m_gtIcon.GetHandle(); }
			set { m_gtIcon.SetHandle(value); m_check_error(); }
		}

		public GpsToolsNET.Position Position
		{
			get
			{
				gtPosition position = m_gtIcon.GetPosition();
				// A missing native position gives null.
				return position != null ? position.GetNetPosition() : null;
			}
			set
			{
				// A null value clears the native position; otherwise the value is wrapped in a new
				// gtPosition.
				m_gtIcon.SetPosition(value != null ? new gtPosition(value) : null);
				m_check_error();
			}
		}

		/// <summary>
		/// The icon's rotation in degrees, clockwise.
		/// </summary>
		public double Rotation
		{
			get { return m_gtIcon.GetRotationDeg(); }
			set { m_gtIcon.SetRotationDeg(value); m_check_error(); }
		}
	}
}
