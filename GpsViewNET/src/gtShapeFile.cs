/*
 * Forwards shape-file operations to a library ShapeFile given at construction: file type, bounding
 * box, open state, seeking, reading and writing shapes, read-only flag, cancel, datum template and
 * two selections. Each method clears any earlier error, calls the library inside a try block and
 * turns an exception into error 10005 carrying its message, returning 0, false or null. Shapes and
 * positions cross the boundary wrapped: Read wraps results in gtShape, Write unwraps with
 * GetNetShape, and null passes through as null.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
	internal class gtShapeFile : gtObject
	{
	#region Private Data
		/// <summary>
		/// Set only by the constructor; if it is null, every forwarded call records error 10005.
		/// </summary>
		private GpsShapeNET.ShapeFile m_pNetShapeFile = null;
	#endregion

		/// <summary>
		/// Wraps the library shape file; the calls go to it.
		/// </summary>
		public gtShapeFile(GpsShapeNET.ShapeFile pNetShapeFile)
		{
			m_pNetShapeFile = pNetShapeFile;
		}

	#region Public Methods
		public int GetShapeFileType()
		{
			if (m_err_num != 0)
				m_clear_err0();

			int iRet = 0;
			try
			{
				// The enum is cast to int here and back in SetShapeFileType; C# enum casts accept
				// any int, so range checks are left to the library.
				iRet = (int)m_pNetShapeFile.ShapeFileType;
			}
			catch (Exception ex) 
			{
				m_to_gt_err(ex);
			}
			return iRet;
		}

		public void SetShapeFileType(int shapeType)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShapeFile.ShapeFileType = (GpsShapeNET.ShapeFileType)shapeType;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public void GetBoundingBox(
			ref double Xmin, ref double Xmax, ref double Ymin, ref double Ymax, ref double Zmin, ref double Zmax, ref double Mmin, ref double Mmax)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				// The ref arguments are handed on as out, so the library writes straight into the
				// caller's variables.
				m_pNetShapeFile.GetBoundingBox(out Xmin, out Xmax, out Ymin, out Ymax, out Zmin, out Zmax, out Mmin, out Mmax);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public override void Close()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				// Closing the library file leaves m_pNetShapeFile in place, so IsOpen can still be
				// asked afterwards.
				m_pNetShapeFile.Close();
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool IsOpen()
		{
			if (m_err_num != 0)
				m_clear_err0();

			bool iRet = false;
			try
			{
				iRet = m_pNetShapeFile.IsOpen;
			}
			catch (Exception ex) 
			{
				m_to_gt_err(ex);
			}
			return iRet;
		}

		public void Seek(int iOffset)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShapeFile.Seek(iOffset);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public gtShape Read()
		{
			if (m_err_num != 0)
				m_clear_err0();

			GpsShapeNET.Shape pNetShape;
			gtShape pShape = null;
			try
			{
				// A null from the library and a caught exception both give null, but only the
				// exception sets error 10005.
				pNetShape = m_pNetShapeFile.Read();
				pShape = pNetShape == null ? null : new gtShape(pNetShape);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return pShape;
		}

		public void Write(gtShape pShape)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShapeFile.Write(pShape == null ? null : pShape.GetNetShape());
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public void SetReadOnly([MarshalAs(UnmanagedType.U1)]bool v)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShapeFile.ReadOnly = v;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool GetReadOnly()
		{
			if (m_err_num != 0)
				m_clear_err0();

			bool iRet = false;
			try
			{
				iRet = m_pNetShapeFile.ReadOnly;
			}
			catch (Exception ex) 
			{
				m_to_gt_err(ex);
			}
			return iRet;
		}

		public void Cancel()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShapeFile.Cancel();
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public void SetDatumGridTemplate(gtPosition datum_grid)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShapeFile.DatumGridTemplate = (datum_grid == null ? null : datum_grid.GetNetPosition());
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public gtPosition GetDatumGridTemplate()
		{
			if (m_err_num != 0)
				m_clear_err0();

			GpsToolsNET.Position pPosition;
			gtPosition pRetPosition = null;
			try
			{
				pPosition = m_pNetShapeFile.DatumGridTemplate;
				pRetPosition = pPosition == null ? null : new gtPosition(pPosition);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return pRetPosition;
		}

		public void SelectByIsInside(gtPosition pPosition)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				// A null pPosition throws here, inside the try, and is recorded as error 10005
				// rather than reaching the caller.
				GpsToolsNET.Position pNetPosition = pPosition.GetNetPosition();
				m_pNetShapeFile.SelectByIsInside(pNetPosition);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public void SelectByBoundingBoxAndResolution(double minX, double maxX, double minY, double maxY, double resolution)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShapeFile.SelectByBoundingBoxAndResolution(minX, maxX, minY, maxY, resolution);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		/// <summary>
		/// Suppressing the finalizer before calling Finalize runs cleanup once, now.
		/// </summary>
		public void Destroy()
		{
			GC.SuppressFinalize(this);
			Finalize();
		}
		#endregion

	#region	Private Methods
		unsafe private void m_to_gt_err(Exception ex)
		{
			gtString str = new gtString(ex.Message);
			m_set_err(10005, str.CharString());
		}
		#endregion

	#region	Internal Methods
		/// <summary>
		/// Returns the same library object, not a copy.
		/// </summary>
		internal GpsShapeNET.ShapeFile GetNetShapeFile()
		{
			return m_pNetShapeFile;
		}
		#endregion
	}
}
