/*
 * Exposes a library shape through get and set methods and geometry calls, each forwarding to the
 * GpsShapeNET.Shape held in m_pNetShape. Nearly every method clears any error left by an earlier
 * call, then forwards inside a try block. An exception is not rethrown but stored through
 * m_to_gt_err as error 10005 with its message, and the method returns 0, false or null. Positions
 * and shapes cross the boundary wrapped: gtPosition values are unwrapped with GetNetPosition,
 * library results are wrapped in new gtPosition, gtShape or gtDbfDataRecord objects, and null
 * passes through as null both ways.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
	internal partial class gtShape : gtObject
	{
	#region Private Data
		/// <summary>
		/// The wrapped library shape; every public method forwards to it, so it has to be set
		/// before use.
		/// </summary>
		private GpsShapeNET.Shape m_pNetShape;
	#endregion

		/// <summary>
		/// Leaves m_pNetShape null; until SetNetShape supplies a shape, forwarded calls fail and
		/// record error 10005, except LockObject and UnlockObject, which throw.
		/// </summary>
		public gtShape()
		{
		}

	#region	Public Methods
		/// <summary>
		/// Unlike the other forwarders this call has no try block, so a library exception reaches
		/// the caller instead of becoming error 10005.
		/// </summary>
		public void LockObject()
		{
			if (m_err_num != 0)
				m_clear_err0();

			m_pNetShape.LockObject();
		}

		/// <summary>
		/// Shares LockObject's lack of a try block, so exceptions propagate to the caller.
		/// </summary>
		public void UnlockObject()
		{
			if (m_err_num != 0)
				m_clear_err0();

			m_pNetShape.UnlockObject();
		}

		/// <summary>
		/// A null library position gives a null result rather than an empty gtPosition.
		/// </summary>
		public gtPosition GetPosition()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				GpsToolsNET.Position pos = m_pNetShape.Position;
				return (pos == null ? null : new gtPosition(pos));
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			// Reached only after an exception, which m_to_gt_err has already recorded.
			return null;
		}

		public void SetPosition(gtPosition pos)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				// A null gtPosition is forwarded as null; this wrapper does not reject it.
				m_pNetShape.Position = (pos == null ? null : pos.GetNetPosition());
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public int GetNodeID()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.NodeID;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			// A 0 here cannot be told apart from a real node ID of 0; only the error number shows
			// whether the call failed.
			return 0;
		}

		/// <summary>
		/// X, Y, Z and M below share one pattern: on failure they return 0, so a failed read looks
		/// like a zero coordinate unless the error number is checked.
		/// </summary>
		public double GetX()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.X;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}

		public void SetX(double x)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.X = x;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public double GetY()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.Y;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}

		public void SetY(double y)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.Y = y;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public double GetZ()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.Z;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}

		public void SetZ(double z)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.Z = z;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public double GetM()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.M;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}

		public void SetM(double m)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.M = m;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public int GetShapeID()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.ShapeID;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}

		public void SetShapeID(int a)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.ShapeID = a;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public int GetNodeIndex()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.NodeIndex;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}

		public void SetNodeIndex(int a)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.NodeIndex = a;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public int GetPartIndex()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.PartIndex;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}

		public void SetPartIndex(int a)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.PartIndex = a;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		/// <summary>
		/// The index is forwarded unchecked; any range error comes from the library and is recorded
		/// as error 10005.
		/// </summary>
		public void NewNode(int index)
		{
			if (m_err_num != 0)
				m_clear_err0();
			
			try
			{
				m_pNetShape.NewNode(index);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public void SetNode(gtPosition pos)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.SetNode(pos == null ? null : pos.GetNetPosition());
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public void SetNode(double x, double y, double z, double m)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.SetNode(x, y, z, m);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public void DeleteNode()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.DeleteNode();
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public void AddNode(double x, double y, double z, double m)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.AddNode(x, y, z, m);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}
		
		public void NewPart(int index)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.NewPart(index);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}
		
		public void DeletePart()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.DeletePart();
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}
		
		public void InvertPart()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.InvertPart();
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}
		
		/// <summary>
		/// The library result is returned unchanged; 0 is also what a failed call returns.
		/// </summary>
		public double FindClosestNode(double x, double y)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.FindClosestNode(x, y);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}

		public double FindClosestNode(gtPosition pos)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.FindClosestNode(pos == null ? null : pos.GetNetPosition());
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}

		public double FindClosestVector(double x, double y)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.FindClosestVector(x, y);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}
		
		public double FindClosestVector(gtPosition pos)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.FindClosestVector(pos == null ? null : pos.GetNetPosition());
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}
		
		/// <summary>
		/// The U1 attribute marshals the bool as a single byte, as on the other bool returns in
		/// these wrappers.
		/// </summary>
		[return: MarshalAs(UnmanagedType.U1)]
		public bool IsCleanPolygon()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.IsCleanPolygon ? true : false;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return false;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool IsInside(gtPosition pos)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.IsInside(pos == null ? null : pos.GetNetPosition()) ? true : false;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return false;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool IsInside(double x, double y)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.IsInside(x, y) ? true : false;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return false;
		}

		public int GetModifiedCount()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.ModifiedCount;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}

		/// <summary>
		/// The indices are forwarded unchecked, and a non-null copy is wrapped in a fresh gtShape
		/// holding the returned library shape.
		/// </summary>
		public gtShape Copy(int iStartIndex, int iStopIndex)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				GpsShapeNET.Shape ret = m_pNetShape.Copy(iStartIndex, iStopIndex);
				return ret == null ? null : new gtShape(ret);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return null;
		}

		public gtShape Copy()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				GpsShapeNET.Shape ret = m_pNetShape.Copy();
				return ret == null ? null : new gtShape(ret);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return null;
		}

		public int GetTotalNodeCount()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.TotalNodeCount;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}

		public int GetNodeCount()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.NodeCount;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}

		public int GetPartCount()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.PartCount;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}

		public gtPosition GetDatumGridTemplate()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				GpsToolsNET.Position pPosition = m_pNetShape.DatumGridTemplate;
				return pPosition == null ? null : new gtPosition(pPosition);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return null;
		}

		public void SetDatumGridTemplate(gtPosition pos)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.DatumGridTemplate = (pos == null ? null : pos.GetNetPosition());
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		/// <summary>
		/// Only the library conversion is called; this wrapper keeps no state of its own about
		/// datums.
		/// </summary>
		public void ConvertDatumGrid(gtPosition NewDatumGrid)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.ConvertDatumGrid(NewDatumGrid == null ? null : NewDatumGrid.GetNetPosition());
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		public double Distance(int StartNodeIndex, int StopNodeIndexz)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.Distance(StartNodeIndex, StopNodeIndexz);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}

		public double Area()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.Area();
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}
		
		public double PartArea()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.PartArea();
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return 0;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool GetPixelShape()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				return m_pNetShape.PixelShape ? true : false;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return false;
		}

		public void SetPixelShape([MarshalAs(UnmanagedType.U1)]bool a)
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				m_pNetShape.PixelShape = a;
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
		}

		/// <summary>
		/// The record is wrapped in a new gtDbfDataRecord on every call, so two calls give two
		/// distinct wrapper objects.
		/// </summary>
		public gtDbfDataRecord GetAttribute()
		{
			if (m_err_num != 0)
				m_clear_err0();

			try
			{
				GpsShapeNET.DataRecord pRecord = m_pNetShape.Attribute;
				return pRecord == null ? null : new gtDbfDataRecord(pRecord);
			}
			catch (Exception ex)
			{
				m_to_gt_err(ex);
			}
			return null;
		}

		/// <summary>
		/// Suppressing the finalizer before calling Finalize runs cleanup now and prevents a second
		/// run by the garbage collector.
		/// </summary>
		public void Destroy()
		{
			GC.SuppressFinalize(this);
			Finalize();
		}
		#endregion

		#region Internal Methods
		/// <summary>
		/// Gives sibling wrappers such as gtShapeFile.Write the library object itself; no copy is
		/// made.
		/// </summary>
		internal GpsShapeNET.Shape GetNetShape()
		{
			return m_pNetShape;
		}
		/// <summary>
		/// Replaces the wrapped shape by plain assignment; the previous one is neither released nor
		/// closed here.
		/// </summary>
		internal void SetNetShape(GpsShapeNET.Shape a)
		{
			m_pNetShape = a;
		}
		#endregion

		#region Private Methods
		/// <summary>
		/// Every caught exception maps to the same code 10005; only the message text, copied into a
		/// gtString, tells failures apart.
		/// </summary>
		unsafe private void m_to_gt_err(Exception ex)
		{
			gtString strDescription = new gtString(ex.Message);
			m_set_err(10005, strDescription.CharString());
		}
		#endregion
	}
}
