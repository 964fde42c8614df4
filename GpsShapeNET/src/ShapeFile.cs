using GpsToolsNET;

namespace GpsShapeNET
{
	public partial class ShapeFile
	{
	#region members
		private gtShapeFile m_gtShapeFile;
	#endregion // members

	#region constructors
		/// <param name="shapeFile">A gpsTools underlying shapefile.</param>
		internal ShapeFile(gtShapeFile shapeFile)
		{
			m_gtShapeFile = shapeFile;
		}

		public ShapeFile()
		{
			m_gtShapeFile = new gtShapeFile();
		}
	#endregion // constructors

	#region properties

		#region ShapeFileType property
		/// ShapeFileType property
		/// <summary>
		/// <para> Control if cache initialization is based on type; UG or NEW.</para>
		/// </summary>
		public ShapeFileType ShapeFileType 	
		{
		 get 
		 {
			int type = (int)m_gtShapeFile.GetShapeFileType();
			m_check_error();
			return (ShapeFileType) type;
		 }

		 set
		 {
			 m_gtShapeFile.SetShapeFileType( (int)value);
			 m_check_error();
		 }
		}
		#endregion // ShapeFileType property

		#region ReadOnly property
		/// ReadOnly property
		/// <summary>
		/// <para> Set shape file read only. Defaulted to false.</para>
		/// </summary>
		public bool ReadOnly
		{
			 set	{ m_gtShapeFile.SetReadOnly(value); m_check_error(); }
			 get	{ bool b = m_gtShapeFile.GetReadOnly(); m_check_error(); return b; }
		}
		#endregion // ReadOnly property

		#region IsOpen property
		/// IsOpen property
		/// <summary>
		/// <para> Returns true if the file is open.</para>
		/// </summary>
		public bool IsOpen { get{ bool b = m_gtShapeFile.IsOpen(); m_check_error(); return b; } }
		#endregion // IsOpen property

		#region IsCacheInitialized property
		/// IsCacheInitialized property
		/// <summary>
		/// <para> Returns true if the cache is initialized. </para>
		/// </summary>
		public bool IsCacheInitialized { get{ bool b = m_gtShapeFile.IsCacheInitialized(); m_check_error(); return b; } }
		#endregion // IsCacheInitialized property

		#region DatumGridTemplate property
		/// DatumGridTemplate property
		/// <summary>
		/// <para> Set or get the datum grid. 	
		/// Typically this is the approximate north and east grid coordinates of the selected map projection.</para>
		/// </summary>
		public Position DatumGridTemplate
		{
			set
			{
				gtPosition pPos = null;
				if (value != null)
					pPos = new gtPosition(value);

				m_gtShapeFile.SetDatumGridTemplate(pPos);
				m_check_error();
			}

			get
			{
				gtPosition pPos = m_gtShapeFile.GetDatumGridTemplate();
				m_check_error();
				Position retPos = null;
				if (pPos != null) retPos = pPos.GetNetPosition();
				return retPos;
			}
		}
		#endregion // DatumGridTemplate property

		#region FileName property
		/// FileName property
		/// <summary>
		/// <para> Returns the file name of the ShapePrj file.</para>
		/// </summary>
		public string FileName
		{
			get
			{
				gtString tmp = m_gtShapeFile.GetFileName();
				m_check_error();
				string retStr = null;
				if (tmp != null) retStr = tmp.NETGetString();
				return retStr;
			}
		}
		#endregion // FileName property

	#endregion // properties

	#region methods
		#region GetAttribute
		/// GetAttribute method
		/// <summary>
		/// <para> Get attribute of specified shape.</para>
		/// </summary>
		/// <param name="shapeIndex">Specified shape.</param>
		public DataRecord GetAttribute(int shapeIndex)
		{
			// The shape index is passed to the native lookup by ID. A missing record gives null.
			gtDbfDataRecord tmpRecord  = m_gtShapeFile.GetAttributeByID(shapeIndex);
			m_check_error();
			DataRecord retVal;
			if (tmpRecord != null)
				retVal = new DataRecord(tmpRecord);
			else
				retVal = null;
			return retVal;
		}
		#endregion // GetAttribute

		#region WriteProjection
		public void WriteProjection()
		{ 
			m_gtShapeFile.WriteProjection();
			m_check_error();
		}
		#endregion // WriteProjection

		#region GetBoundingBox
		/// GetBoundingBox method
		/// <summary>
		/// <para> Returns the boundingbox for all shapes in the file, <see cref="gpsShapeLibInfo#UGPS_CODE_ShapeFileType_UG_GLOBAL_Q_TECH"/>. Use SelectByIsInside and SelectAll before calling this method.</para>
		/// </summary>
		public void GetBoundingBox(out double Xmin, out double Xmax, out double Ymin, out double Ymax, out double Zmin, out double Zmax, out double Mmin, out double Mmax)
		{
			// The outputs are zeroed so that they are assigned before being passed by ref to the
			// native call.
			Xmin = Xmax = Ymin = Ymax = Zmin = Zmax = Mmin = Mmax = 0.0;
			m_gtShapeFile.GetBoundingBox(ref Xmin, ref Xmax, ref Ymin, ref Ymax, ref Zmin, ref Zmax, ref Mmin, ref Mmax);
			m_check_error();
		}
		#endregion // GetBoundingBox

		#region Open method
		/// Open method
		/// <summary>
		/// <para> Opens a shape container in read (1) write(2) or append(3) mode.</para>
		/// </summary>
		/// <param name="FileName">File Name including ShapePrj or UgShape extension.</param>
		/// <param name="Mode">One of <see cref="FileMode"/> or there integer equivallent values.</param>
		public void Open(string FileName, FileMode Mode)
		{
			// The Mode value is cast straight to the native integer, so FileMode must keep the
			// values 1, 2 and 3.
			m_gtShapeFile.Open(new gtString(FileName), (int) Mode);
			m_check_error();
		}
		#endregion // Open

		#region  Close method
		/// Close method
		/// <summary>
		/// <para> Closes the file, thereby releasing unmanaged resources.</para> 
		/// <para> If ShapeFileType is UG it will close the the TbyteArray, TnodeId and TnodeIndex-files.</para>
		/// </summary>
		public void Close()
		{
			m_gtShapeFile.Close();
			m_check_error();
		}
		#endregion // Close

		#region Read method
		/// Read method
		/// <summary>
		/// <para> Reads the next available Shape from the shape file index container at the specified file position.</para>
		/// </summary>
		public Shape Read()
		{
			// Returns null when there is no shape to read, for example at the end of the file or
			// the selection.
			gtShape retShape = m_gtShapeFile.Read();
			m_check_error();
			Shape retShapeMngd;
			if (retShape != null)
				retShapeMngd = new Shape(retShape);
			else
				retShapeMngd = null;
			return retShapeMngd;
		}
		#endregion // Read

		#region Write method
		/// Write method
		/// <summary>
		/// <para> Writes a Shape to the shape or index file container.</para>
		/// <para> Note: If file mode is FILE_WRITE, the shape file container is set to END_OF_FILE after the write operation.</para>
		/// <para> Note: If the file mode is FILE_APPEND, the shape file container is left undisturbed, thus the user must appropriately position it with use of either read, seek, or seek to end.</para>
		/// </summary>
		/// <param name="Shape">Shape to write.</param>
		public void Write(Shape Shape)
		{ 
			gtShape shpe = null;
			// Only the native shape object is passed. A null Shape is forwarded as null.
			if (Shape != null) shpe = Shape.GetGtShape();
			m_gtShapeFile.Write(shpe);
			m_check_error();
		}
		#endregion // Write

		#region Seek method
		/// Seek method
		/// <summary>
		/// <para> Positions the shape file at the specified offset within the Shape file.</para>
		/// </summary>
		public void Seek(int Offset)
		{
			m_gtShapeFile.Seek(Offset);
			m_check_error();
		}
		#endregion // Seek

		#region Select methods
		#region SelectByBoundingBoxAndResolution methods
		/// SelectByBoundingBoxAndResolution method
		/// <summary>
		/// <para> Selects the shapes that are contained by the specified bounding box.</para>
		/// <para> Note: This method only operates on shapes who's bounding box is defined.</para>
		/// <para> Note: The shape file must be of type UGPS_CODE_ShapeFileType_UG_GLOBAL_Q_TECH</para>
		/// <para> ReadOnly must be true.</para>
		/// </summary>
		public void SelectByBoundingBoxAndResolution(double minX, double maxX, double minY, double maxY, double resolution)
		{
			m_gtShapeFile.SelectByBoundingBoxAndResolution(minX, maxX, minY, maxY, resolution);
			m_check_error();
		}
		#endregion // SelectByBoundingBoxAndResolution

		#region SelectByIsInside method
		/// SelectByIsInside method
		/// <summary>
		/// <para> Select the shape objects which contains the specified position in its area.</para>
		/// <para> Note: This method only operates on shapes who's bounding box is defined, and but still does a fast subselect if bounding box is not defined.</para>
		/// <para> Note: The shape file must be of type UGPS_CODE_ShapeFileType_UG_GLOBAL_Q_TECH and be opened relevantly.</para>
		/// <para> ReadOnly must be true</para>
		/// </summary>
		/// <param name="objPosition">Specifies the position to be contained.</param>
		public void SelectByIsInside(Position objPosition)
		{
			// objPosition is wrapped without a null check, unlike the other methods that accept a
			// Position.
			gtPosition temp = new gtPosition(objPosition);
			m_gtShapeFile.SelectByIsInside(temp);
			m_check_error();
		}
		#endregion // SelectByIsInside 

		#region SelectAll method
		/// SelectAll method
		/// <summary>
		/// <para> Select all objects.</para>
		/// </summary>
		public void SelectAll()  
		{
			m_gtShapeFile.SelectAll();
			m_check_error();
		}
		#endregion // SelectAll

		#region Cancel method
		/// Cancel method
		/// <summary>
		/// <para> Cancels the selection.</para>
		/// <para> Use this method to clear the selection and return to reading the entire shape file container or to simply close the file.</para>
		/// <para> Note: There is no need to purge the selection, since this operation is performed automatically when the container is closed.</para>
		/// </summary>
		public void Cancel()
		{
			m_gtShapeFile.Cancel();
			m_check_error();
		}
		#endregion // Cancel
		#endregion // Select methods

		#region Copy method
		/// Copy method
		/// <summary>
		/// <para> Copy the shape container including selection, i.e. creates a duplicate shape container objects.</para>
		/// </summary>
		public ShapeFile Copy()
		{
			// The native copy is returned as a new wrapper. A null result gives null.
			gtShapeFile t = m_gtShapeFile.Copy();
			m_check_error();
			ShapeFile retShapeFile;

			if (t != null) 
				retShapeFile = new ShapeFile(t);
			else
				retShapeFile = null;

			return retShapeFile;
		}
		#endregion // Copy

		#region WriteCache method
		public void WriteCache()
		{
			m_gtShapeFile.WriteCache();
			m_check_error();
		}
		#endregion // WriteCache
	#endregion // methods
	}
}
