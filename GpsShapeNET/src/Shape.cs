using System;
using GpsToolsNET;

namespace GpsShapeNET
{
	public partial class Shape
	{
	#region members
		private gtShape m_gtShape;
	#endregion // members

	#region constructors
		/// <summary>
		/// Wraps the native shape without copying it. Edits made through this object change the
		/// shape the caller passed in.
		/// </summary>
		internal Shape(gtShape shape)
		{
			m_gtShape = shape;
		}

		public Shape()
		{
			m_gtShape = new gtShape();
		}
	#endregion // constructors

	#region properties

		#region FixedSize property
		public bool FixedSize
		{
			 get	{ bool t = m_gtShape.GetFixedSize(); m_check_error(); return t; }
			 set	{ m_gtShape.SetFixedSize(value); m_check_error(); }
		}
		#endregion // FixedSize property

		#region IsCleanPolygon property
		/// IsCleanPolygon property
		/// <summary>
		/// <para> Returns true if the shape is a clean polygon, i.e. forward and backward paths have the same number of nodes and coordinates.</para>
		/// </summary>
		public bool IsCleanPolygon  
		{
			 get { bool b = m_gtShape.IsCleanPolygon(); m_check_error(); return b; }
		}
		#endregion // IsCleanPolygon property

		#region Position property
		public Position Position
		{
			get 
			{ 
				// A null native position becomes a null Position.
				gtPosition pPos = m_gtShape.GetPosition(); 
				m_check_error(); 
				Position retPos = null;
				if (pPos != null) retPos = pPos.GetNetPosition();
				return retPos;
			}
			set
			{ 
				// Setting null passes a null native position through, which leaves the outcome to
				// the native side.
				gtPosition pPos = null;
				if (value != null)
					pPos = new gtPosition(value);
				m_gtShape.SetPosition(pPos);
				m_check_error(); 
			}
		}
		#endregion // Position property

		#region NodeID property
		/// NodeID property
		/// <summary>
		/// <para>Note: Computation of NodeID</para>
		/// <code>
		/// // NodeID = (((Y+20,000,000 index*1000,000) + X+20,000,000 index)*1000,000) + M index
		/// </code>
		/// </summary>
		public int NodeID { get { int i = m_gtShape.GetNodeID(); m_check_error(); return i; } }
		#endregion // NodeID property

		#region X property
		public double X
		{
			 get	{ double d = m_gtShape.GetX(); m_check_error(); return d; }
			 set	{ m_gtShape.SetX(value); m_check_error(); }
		}
		#endregion // X property

		#region Y property
		public double Y
		{
			 get	{ double d = m_gtShape.GetY(); m_check_error(); return d; }
			 set	{ m_gtShape.SetY(value); m_check_error(); }
		}
		#endregion // Y property

		#region Z property
		public double Z
		{
			 get	{ double d = m_gtShape.GetZ(); m_check_error(); return d; }
			 set	{ m_gtShape.SetZ(value); m_check_error(); }
		}
		#endregion // Z property

		#region M property
		public double M
		{
			 get	{ double d = m_gtShape.GetM(); m_check_error(); return d; }
			 set	{ m_gtShape.SetM(value); m_check_error(); }
		}
		#endregion // M property

		#region ShapeID property
		public int ShapeID
		{
			 get	{ int i = m_gtShape.GetShapeID(); m_check_error(); return i; }
			 set	{ m_gtShape.SetShapeID(value); m_check_error(); }
		}
		#endregion // ShapeID property

		#region NodeIndex property

		public int NodeIndex
		{
			 get	{ int i = m_gtShape.GetNodeIndex(); m_check_error(); return i; }
			 set	{ m_gtShape.SetNodeIndex(value); m_check_error(); }
		}
		#endregion // NodeIndex property

		#region PartIndex property
		public int PartIndex
		{
			 get	{ int i = m_gtShape.GetPartIndex(); m_check_error(); return i; }
			 set	{ m_gtShape.SetPartIndex(value); m_check_error(); }
		}
		#endregion // PartIndex property

		#region ModifiedCount property
		public int ModifiedCount 
		{
			 get	{ int i = m_gtShape.GetModifiedCount(); m_check_error(); return i; }
		}
		#endregion // ModifiedCount property

		#region TotalNodeCount property
		public int TotalNodeCount 
		{
			 get	{ int i = m_gtShape.GetTotalNodeCount(); m_check_error(); return i; }
		}
		#endregion // TotalNodeCount property

		#region NodeCount property
		public int NodeCount { get { int i = m_gtShape.GetNodeCount(); m_check_error(); return i; } }
		#endregion // NodeCount property

		#region PartCount property

		public int PartCount { get { int i = m_gtShape.GetPartCount(); m_check_error(); return i; } }
		#endregion // PartCount property

		#region DatumGridTemplate property
		public Position DatumGridTemplate 
		{ 
			get 
			{ 
				gtPosition pPos =  m_gtShape.GetDatumGridTemplate(); 
				m_check_error(); 
				Position retPos = null;
				if (pPos != null) retPos = pPos.GetNetPosition();
				return retPos;
			} 
			set
			{
				gtPosition pPos = null;
				if (value != null)
					pPos = new gtPosition(value);
				m_gtShape.SetDatumGridTemplate(pPos);
				m_check_error();
			}
		}
		#endregion // DatumGridTemplate property

		#region PixelShape property
		public bool PixelShape 
		{
			 get	{ bool b = m_gtShape.GetPixelShape(); m_check_error(); return b; }
			 set	{ m_gtShape.SetPixelShape(value); m_check_error(); }
		}
		#endregion

		#region Attribute property
		public DataRecord Attribute 
		{ 
			get 
			{ 
				gtDbfDataRecord record =  m_gtShape.GetAttribute(); 
				m_check_error(); 
				DataRecord retRecord = null;
				if (record != null) retRecord = new DataRecord(record);
				return retRecord;
			} 
			set 
			{ 
				// The setter discards the value. It only reports any pending native error.
				m_check_error();
			} 
		}
		#endregion // Attribute property

	#endregion // properties

	#region methods
		#region GetBoundingBox
		public void GetBoundingBox(out double Xmin, out double Xmax, out double Ymin, out double Ymax, out double Zmin, out double Zmax, out double Mmin, out double Mmax)
		{
			// The outputs are zeroed first because C# requires out parameters to be assigned
			// before they are passed by ref.
			Xmin = Xmax = Ymin = Ymax = Zmin = Zmax = Mmin = Mmax = 0.0;
			m_gtShape.GetBoundingBox(ref Xmin, ref Xmax, ref Ymin, ref Ymax, ref Zmin, ref Zmax, ref Mmin, ref Mmax);
			m_check_error();
		}
		#endregion // GetBoundingBox

		#region FixedPartCount
		public void FixedPartCount(int PartCount)
		{
			m_gtShape.FixedPartCount(PartCount);
			m_check_error();
		}
		#endregion // FixedPartCount

		#region FixedNodeCount
		public void FixedNodeCount(int PartIndex, int NodeCount)
		{
			m_gtShape.FixedNodeCount(PartIndex, NodeCount);
			m_check_error();
		}
		#endregion // FixedNodeCount

		#region Copy
		public Shape Copy(int StartIndex, int StopIndex)
		{
			// A null native copy is returned as a null Shape, not as an empty Shape.
			gtShape s = m_gtShape.Copy(StartIndex, StopIndex);
			m_check_error();
			Shape retShape;
			if (s != null)
				retShape = new Shape(s);
			else
				retShape = null;
			return retShape;
		}

		public Shape Copy()
		{
			gtShape s = m_gtShape.Copy();
			m_check_error();
			Shape retShape;
			if (s != null)
				retShape = new Shape(s);
			else
				retShape = null;
			return retShape;
		}
		#endregion // Copy

		#region ClearShape
		public void ClearShape()
		{ 
			m_gtShape.ClearShape();
			m_check_error();
		}
		#endregion // ClearShape

		#region ClearPart
		public void ClearPart()
		{
			m_gtShape.ClearPart(); 
			m_check_error();
		}
		#endregion // ClearPart

		#region InvertPart
		public void InvertPart()
		{
			m_gtShape.InvertPart(); 
			m_check_error();
		}
		#endregion // InvertPart

		#region ConvertDatumGrid
		public void ConvertDatumGrid(Position NewDatumGrid)
		{
			gtPosition pPos = null;
			if (NewDatumGrid != null)
				pPos = new gtPosition(NewDatumGrid);
			m_gtShape.ConvertDatumGrid(pPos);
			m_check_error();
		}
		#endregion // ConvertDatumGrid

		#region Distance
		public double Distance(int StartNodeIndex, int StopNodeIndex)
		{
			double d = m_gtShape.Distance(StartNodeIndex, StopNodeIndex);
			m_check_error();
			return d;
		}
		#endregion // Distance

		#region Area
		/// Area method
		/// <summary>
		/// <para>Warning: Method is very dangerous to use as it has many pre-requisites for being able to calculate area, or else it will return bad results. Only trust results if you know that pre-requisites are fulfilled.</para> <para>A shape has to be one dimensional, but clean, i.e. the forward and backward path must use the exact same nodes, in the same places and with the same nodeIndexes. Note: Shape will be immediately marked as a polygon. Note: Shape must be defined and constructed in the local UTM-zone, for calculation of the approximate converging of the axis from true north to grid north.Note: Bad shapes are not detected and [0.0] is returned.</para>
		/// </summary>
		public double Area()  
		{ 
			double a = m_gtShape.Area();
			m_check_error();
			return a;
		}
		#endregion // Area

		#region PartArea
		/// PartArea method
		/// <summary>
		/// <para> Calculates Part area of a polygon shape on a map surface projection, by area inegration of projection surface elements for each polygon segment. Note: To calculate the true area on the sphere surf. i.e. use the Column TRUE_AREA of a shape file.</para>
		/// </summary>
		public double PartArea()
		{
			double a = m_gtShape.PartArea();
			m_check_error();
			return a;
		}
		#endregion // PartArea

		#region Node methods
		#region NewNode
		public void NewNode(int Index)
		{
			m_gtShape.NewNode(Index);
			m_check_error();
		}
		#endregion // NewNode

		#region SetNode
		public void SetNode(Position Position)
		{
			gtPosition pPos = null;
			if (Position != null)
				pPos = new gtPosition(Position);
			m_gtShape.SetNode(pPos);
			m_check_error();
		}

		public void SetNode(double X, double Y, double Z, double M)
		{
			m_gtShape.SetNode(X, Y, Z, M);
			m_check_error();
		}
		#endregion // SetNode

		#region DeleteNode
		public void DeleteNode()
		{
			m_gtShape.DeleteNode();
			m_check_error();
		}
		#endregion // DeleteNode

		#region AddNode
		public void AddNode(double X, double Y, double Z, double M)
		{
			m_gtShape.AddNode(X, Y, Z, M);
			m_check_error();
		}
		#endregion // AddNode
		#endregion // Node methods

		#region Part methods
		#region NewPart
		public void NewPart(int Index)
		{
			m_gtShape.NewPart(Index); 
			m_check_error();
		}
		#endregion // NewPart

		#region DeletePart
		public void DeletePart()
		{
			m_gtShape.DeletePart();
			m_check_error();
		}
		#endregion // DeletePart
		#endregion // Part methods

		#region Find closest methods
		#region FindClosestNode
		public double FindClosestNode(Position Position)
		{
			gtPosition pPos = null; if (Position != null) pPos = new gtPosition(Position);
			double d = m_gtShape.FindClosestNode(pPos);
			m_check_error();
			return d;
		}

		public double FindClosestNode(double X, double Y)
		{
			double d = m_gtShape.FindClosestNode(X, Y);
			m_check_error();
			return d;
		}
		#endregion // FindClosestNode

		#region FindClosestVector
		public double FindClosestVector(Position Position)
		{
			gtPosition pPos = null;
			if (Position != null) 
				pPos = new gtPosition(Position);
			double d = m_gtShape.FindClosestVector(pPos);
			m_check_error();
			return d;
		}

		public double FindClosestVector(double X, double Y)
		{
			double d = m_gtShape.FindClosestVector(X, Y);
			m_check_error();
			return d;
		}
		#endregion // FindClosestVector
		#endregion // Find closest methods
		#region IsInside
		public bool IsInside(Position Position)
		{
			gtPosition pPos = null; if (Position != null) pPos = new gtPosition(Position);
			bool b = m_gtShape.IsInside(pPos);
			m_check_error();
			return b;
		}

		public bool IsInside(double X, double Y)
		{
			bool b = m_gtShape.IsInside(X, Y);
			m_check_error();
			return b;
		}
		#endregion // IsInside

		#region IsIntersecting
		/// <summary>
		/// The other shape's native object is passed directly. A null Shape becomes a null native
		/// shape.
		/// </summary>
		public bool IsIntersecting(Shape Shape)
		{
			gtShape gtS = null;
			if (Shape != null) gtS = Shape.m_gtShape;
			bool b = m_gtShape.IsIntersecting(gtS);
			m_check_error();
			return b;
		}
		#endregion // IsIntersecting

	#region lock/unlock methods
		/// LockObject method
		/// <summary>
		/// <para> Locks the object for safe use in multithreaded programs.</para>
		/// <para> NOTE: If the shapeFile object is locked when calling a method which also tries to lock the object, an exception will be thrown stating that the gtShape object is already locked.</para>
		/// </summary>
		public void LockObject()
		{
			m_gtShape.EnterLock();
		}

		/// UnlockObject method
		/// <summary>
		/// <para>Unlocks the object (see LockObject method)</para>
		/// </summary>
		public void UnlockObject()
		{
			m_gtShape.ExitLock();
		}
	#endregion // lock/unlock methods
	#endregion // methods

	#region internal methods
		/// <summary>
		/// <para> Return the underlaying gpsTools shape object.</para>
		/// </summary>
		internal gtShape GetGtShape()
		{
			return m_gtShape;
		}
	#endregion // internal methods
	}
}
