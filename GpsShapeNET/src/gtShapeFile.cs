using System;
using System.Reflection;
using GpsToolsNET;

namespace GpsShapeNET
{
	internal partial class gtShapeFile : gtShapeFileParent
	{
		private gtFile m_pIndexFile;	// index file
		
		// shapefile header

		//===================================
		private int m_iFileCode;		//BigEndian
		private int m_iFileVersion;		//LittleEndian
		/// <summary>
		/// Lengths are counted in 16-bit words, so the byte length is twice the value.
		/// </summary>
		private int m_iMainFileLength;	//BigEndian (in 16-bit words)
		private int m_iShapeFileType;	//LittleEndian
		private int m_iIndexFileLength;	//BigEndian (in 16-bit words)
		private double m_dMinX;			//LittleEndian
		private double m_dMaxX;
		private double m_dMinY;
		private double m_dMaxY;
		private double m_dMinZ;
		private double m_dMaxZ;
		private double m_dMinM;
		private double m_dMaxM;
		//===================================

		// header
		private bool m_bMeasureSpecified;
		private bool m_bMType;
		private bool m_bZType;

		// indicates, wether the file was opened to write ( mode > 0 ) or to read or ( mode == 0 )
		private int m_iFileMode;

		// the current record numbers with the maximum from the last record read
		private int m_iRecordNumber;

		// content length of the current record
		private int m_iRecContentLength;

		private gtString m_pFileName;	// name of 'wrapped' shape file.

		// actual shape buffer
		private unsafe sbyte * m_pShapeBuf;

		// buffer for reading from file:
		private unsafe sbyte * m_pReadShapeBuf;

		private bool m_bMainFileOpen;
		private bool m_bIndexFileOpen;

		// number of shapes
		private int m_iNumberOfShapes;

		private bool m_bReadOnly;

		// number of bytes read so far
		private int m_iReadBytes;

		// boolean flag for cache request
		private bool m_bFirstCacheRequest;


		private int m_iSelectByIndex;

		private bool bDatumGridTemplateBlocked;

		private double m_dFirstOutsideX;
		private double m_dFirstOutsideY;
		private double m_dLastOutsideX;
		private double m_dLastOutsideY;

		private gtPosition m_pTemplatePosition;

		private gtFile m_pCacheFile;
		private bool m_bCacheInitialized;
		private double m_dCacheResSquared;
		private double m_dZoom;

		private gtShape m_pReturnShape;
		private gtShapeCache m_pShapeCache;

		private bool m_bCacheWritten;

		// shapes are only returned when inside this position
		private gtPosition m_objPositionInside;

		private gtDbfFile m_gtDbfFile;
		private gtPrjFile m_gtPrjFile;

		private bool m_bCancel;

		// read buffer window; at most 32000 bytes are read at a time
		private int m_iBufferEnd;
		private int m_iBufferPosition;
		private int m_iBufferStart;
		public double m_dCacheMinX;
		public double m_dCacheMaxX;
		public double m_dCacheMinY;
		public double m_dCacheMaxY;
		/// <summary>
		/// Returns the stored type code; shape types 1, 11 and 21 are treated as point types when
		/// reading from the cache.
		/// </summary>
		public int GetShapeFileType()
		{
			if(m_err_num != 0) m_clear_err0();
			return m_iShapeFileType;
		}

		// changes only m_iShapeFileType member. It does not transform the coordinates.
		// Please, use this only if you are sure that the coordinates do not need to transfrom as well!
		public void SetShapeFileType(int shapeType)
		{
			if(m_err_num != 0) m_clear_err0();
			m_iShapeFileType = shapeType;
		}

		// returns the boundings for X, Y, Z and M
		public void GetBoundingBox(ref double Xmin, ref double Xmax,
			ref double Ymin, ref double Ymax,
			ref double Zmin, ref double Zmax,
			ref double Mmin, ref double Mmax)
		{
			if(m_err_num != 0) m_clear_err0();
			Xmin = m_dMinX;
			Xmax = m_dMaxX;
			Ymin = m_dMinY;
			Ymax = m_dMaxY;
			Zmin = m_dMinZ;
			Zmax = m_dMaxZ;
			Mmin = m_dMinM;
			Mmax = m_dMaxM;
		}
		
		// if the iMode as an integer is lower 1 than the file will be opened for reading (read-only). Otherwise the file will be opened for writing (and reading).
		public unsafe void Open(sbyte * pFileName, int iMode) 
		{
			gtString fileName;
			if(pFileName != null) fileName = new gtString(pFileName);
			else fileName = null;
			Open(fileName, iMode);
			if(fileName!=null && System.Environment.HasShutdownStarted==false)
			{
				if(fileName.ReleaseObject()==0)
				{
					if(fileName != null) fileName.DestroyObject();
				}
			}
		}

		// closes any open files, removes any bounding box information and clears out any cached shapes. 
		public override unsafe void Close()
		{
			if(m_err_num != 0) m_clear_err0();
			// A file open to write gets its final lengths and bounding box in both headers.
			if(m_iFileMode > 1 && m_bMainFileOpen) m_write_headers();
			if( m_bMainFileOpen == true)
			{
				if(m_pMainFile != null)
				{
					m_pMainFile.Close();
					m_bMainFileOpen = false;
				}
			}

			if( m_bIndexFileOpen == true)
			{
				if(m_pIndexFile != null)
				{
					m_pIndexFile.Close();
					m_bIndexFileOpen = false;
				}
			}
			if(m_pMainFile!=null && System.Environment.HasShutdownStarted==false)
			{
				if(m_pMainFile.ReleaseObject()==0)
				{
					if(m_pMainFile != null) m_pMainFile.DestroyObject();
				}
				m_pMainFile = null;
			}
			if(m_pIndexFile!= null && System.Environment.HasShutdownStarted==false)
			{
				if(m_pIndexFile.ReleaseObject()==0)
				{
					if(m_pIndexFile != null) m_pIndexFile.DestroyObject();
				}
				m_pIndexFile = null;
			}
			if(m_pFileName != null && System.Environment.HasShutdownStarted==false)
			{
				if(m_pFileName.ReleaseObject()==0)
				{
					if(m_pFileName != null) m_pFileName.DestroyObject();
				}
				m_pFileName = null; // file_name
			}
			if(m_gtDbfFile != null)
			{
				m_gtDbfFile.Close();
				if(m_gtDbfFile!=null && System.Environment.HasShutdownStarted==false)
				{
					if(m_gtDbfFile.ReleaseObject()==0)
					{
						if(m_gtDbfFile != null) m_gtDbfFile.DestroyObject();
					}
					m_gtDbfFile = null;
				}
			}
			if(m_gtPrjFile != null)
			{
				m_gtPrjFile.Close();
				if(m_gtPrjFile!=null && System.Environment.HasShutdownStarted==false)
				{
					if(m_gtPrjFile.ReleaseObject()==0)
					{
						if(m_gtPrjFile != null) m_gtPrjFile.DestroyObject();
					}
					m_gtPrjFile = null;
				}
			}
			if(m_pShapeCache != null && System.Environment.HasShutdownStarted==false)
			{
				if(m_pShapeCache.ReleaseObject()==0)
				{
					if(m_pShapeCache != null) m_pShapeCache.DestroyObject();
				}
				m_pShapeCache = null;
			}
			sbyte * tmpResShapeBuf = m_pShapeBuf;
			if(tmpResShapeBuf != null)
			{
				Module1.delete(tmpResShapeBuf);
				m_pShapeBuf = null;
			}

			if(m_pReturnShape != null && System.Environment.HasShutdownStarted==false)
			{
				if(m_pReturnShape.ReleaseObject()==0)
				{
					if(m_pReturnShape != null) m_pReturnShape.DestroyObject();
				}
				m_pReturnShape = null;
			}
			m_iMainFileLength = 0;
			m_iIndexFileLength = 0;
			m_iFileCode = 0;
			m_iFileVersion = 0;
			// The measure flag resets to true while the Z and M type flags reset to false.
			m_bMeasureSpecified = true;
			m_bZType = false;
			m_bMType = false;
			m_dMaxM = 0;
			m_dMinM = 0;
			m_dMaxZ = 0;
			m_dMinZ = 0;
			m_dMaxY = 0;
			m_dMinY = 0;
			m_dMaxX = 0;
			m_dMinX = 0;
			m_iNumberOfShapes = 0;
			bDatumGridTemplateBlocked = false;
		}

		public void SetReadOnly(bool v)
		{
			if(m_err_num != 0) m_clear_err0();
			m_bReadOnly = v;
		}

		public bool GetReadOnly()
		{
			if(m_err_num != 0) m_clear_err0();
			return m_bReadOnly;
		}

		/// <summary>
		/// Adds a reference to the template before returning it, so the caller must release the
		/// returned object.
		/// </summary>
		public gtPosition GetDatumGridTemplate()
		{
			if(m_err_num != 0) m_clear_err0();
			gtPosition TempReturnValue = null;
			gtPosition tmp = m_pTemplatePosition;
			if(tmp!=null) tmp.AddReference();
			if(TempReturnValue!=null && System.Environment.HasShutdownStarted==false)
			{
				if(TempReturnValue.ReleaseObject()==0)
				{
					if(TempReturnValue != null) TempReturnValue.DestroyObject();
				}
			}
			return m_pTemplatePosition;
		}

		/// <summary>
		/// Sets the cancel flag under the object lock so another thread can stop a running read.
		/// </summary>
		public void Cancel()
		{
			EnterLock();
			m_bCancel = true;
			ExitLock();
		}

		/// <summary>
		/// The new cache gets a reference before the old one is released, which keeps things
		/// correct when the same cache is set again.
		/// </summary>
		public void SetCache(gtShapeCache pCache)
		{	
			if(m_err_num != 0) m_clear_err0();
			if(pCache!=null) pCache.AddReference();
			if(m_pShapeCache != null && System.Environment.HasShutdownStarted==false)
			{
				if(m_pShapeCache.ReleaseObject()==0)
				{
					if(m_pShapeCache != null) m_pShapeCache.DestroyObject();
				}
				m_pShapeCache = null;
			}
			m_pShapeCache = pCache;
			// Marks the cache as initialized even when pCache is null.
			m_bCacheInitialized = true;
		}

		public bool IsCacheInitialized()
		{
			if(m_err_num != 0) m_clear_err0();
			return m_bCacheInitialized;
		}

		/// <summary>
		/// Returns null when no attribute table is open.
		/// </summary>
		public gtDbfDataRecord GetAttributeByID(int iID)
		{
			if(m_err_num != 0) m_clear_err0();
			gtDbfDataRecord attribute = null;
			gtDbfFile tmp = m_gtDbfFile;
			if(tmp != null)
			{
				attribute = tmp.GetAttributeByID(iID);
			}
			return attribute;
		}

		// is it still open?
		public bool IsOpen()
		{
			if(m_err_num != 0) m_clear_err0();
			return (m_bMainFileOpen);
		}

		/// <summary>
		/// Skips cached shapes outside m_objPositionInside, releasing each one, until an inside
		/// shape or the end of the cache is reached.
		/// </summary>
		private gtShape m_readNextShapeIfInside()
		{
			if(m_err_num != 0) m_clear_err0();
			gtShape shape;
			shape = m_readNextShapeInCache(-1.0);
			if(shape != null)
			{
				while(!shape.IsInside(m_objPositionInside))
				{
					if(shape!=null && System.Environment.HasShutdownStarted==false)
					{
						if(shape.ReleaseObject()==0)
						{
							shape.DestroyObject();
						}
					}
					shape = m_readNextShapeInCache(-1.0);
					if(shape == null) break;
				}
			}
			return shape;
		}

		// returns the next shape of the cached area; the resolution filter is not applied to point shapes.
		private unsafe gtShape m_readNextShapeInCache(double resolution)
		{
			if(m_err_num != 0) m_clear_err0();
			if(m_pReturnShape!=null && System.Environment.HasShutdownStarted==false)
			{
				if(m_pReturnShape.ReleaseObject()==0)
				{
					if(m_pReturnShape != null) m_pReturnShape.DestroyObject();
				}
				m_pReturnShape = null;
			}
			// Point shapes have no extent to thin out, so the resolution filter is turned off for
			// them with -1.
			double tmp_resolution = m_dCacheResSquared;
			if(m_err_num != 0) m_clear_err0();
			switch(m_iShapeFileType)
			{
				case 1:  // point
				case 11: // point Z
				case 21: // point M
				{
					tmp_resolution = -1.0;
					break;
				}
				default:
					/* No change made */
					break;
			}
			gtShapeCachePart pCacheFields;
			// The first request starts a search over the cache bounds; later calls continue the
			// same search until it returns null.
			if(m_bFirstCacheRequest)
			{
				m_bFirstCacheRequest = false;
				// Reading starts after the 100-byte shapefile header.
				m_iReadBytes = 100;
				pCacheFields = m_pShapeCache.FindFirstShape(m_dCacheMinX, m_dCacheMaxX, m_dCacheMinY, m_dCacheMaxY, tmp_resolution);
			}
			else
			{
				pCacheFields = m_pShapeCache.FindNextShape();
			}

			// null when at end of cached area
			if(pCacheFields != null)
			{
				gtShapeCacheNode * pCacheNode = pCacheFields.GetCurrentShapeNode();
				if(pCacheNode != null)
				{
					gtShape pShape;
					pShape = pCacheFields.GetShape(pCacheNode);
					// A node without a loaded shape is read from the main file at its stored
					// offset and stored in the cache for later requests.
					if(pShape == null)
					{
						m_pMainFile.Seek(pCacheNode->dwStartOffsetInMainFile, 0);
						pShape = m_readByResolution(m_dCacheResSquared);
						pCacheFields.StoreShape(pShape, pCacheNode);
						if(pShape != null) pShape.AddReference();
					}
					else pShape.AddReference();
					if(m_pReturnShape!=null && System.Environment.HasShutdownStarted==false)
					{
						if(m_pReturnShape.ReleaseObject()==0)
						{
							if(m_pReturnShape != null) m_pReturnShape.DestroyObject();
						}
						m_pReturnShape = null;
					}
					// m_pReturnShape keeps one reference; the extra reference added on return
					// belongs to the caller.
					m_pReturnShape = pShape;
					if(pShape!=null && System.Environment.HasShutdownStarted==false)
					{
						if(pShape.ReleaseObject()==0)
						{
							pShape.DestroyObject();
						}
					}
				}
				if(pCacheFields!=null && System.Environment.HasShutdownStarted==false)
				{
					if(pCacheFields.ReleaseObject()==0)
					{
						pCacheFields.DestroyObject();
					}
				}
			}
			gtShape tmpResShape = m_pReturnShape;
			if(tmpResShape != null) tmpResShape.AddReference();
			return (m_pReturnShape);
		}

		private void m_update_bounding_box(gtShape pShape)
		{
			double Xmin;
			double Xmax;
			double Ymin;
			double Ymax;
			double Zmin;
			double Zmax;
			double Mmin;
			double Mmax;
			Xmax = 0;
			Mmax = 0;
			Zmax = 0;
			Zmin = 0;
			Ymax = 0;
			Mmin = 0;
			Ymin = 0;
			Xmin = 0;

			pShape.GetBoundingBox(ref Xmin, ref Xmax, ref Ymin, ref Ymax, ref Zmin, ref Zmax, ref Mmin, ref Mmax);
			// The first shape sets the box outright; later shapes only widen it.
			if(m_iNumberOfShapes == 0)
			{
				m_set_boundingbox(Xmin, Xmax, Ymin, Ymax, Zmin, Zmax, Mmin, Mmax);
			}
			else
			{
				if(Xmin < m_dMinX) m_dMinX = Xmin;
				if(Xmax > m_dMaxX) m_dMaxX = Xmax;
				if(Ymin < m_dMinY) m_dMinY = Ymin;
				if(Ymax > m_dMaxY) m_dMaxY = Ymax;
				if(Zmin < m_dMinZ) m_dMinZ = Zmin;
				if(Zmax > m_dMaxZ) m_dMaxZ = Zmax;
				if(Mmin < m_dMinM) m_dMinM = Mmin;
				if(Mmax > m_dMaxM) m_dMaxM = Mmax;
			}
		}

		private void m_set_boundingbox(double Xmin, double Xmax, double Ymin, double Ymax, double Zmin, double Zmax, double Mmin, double Mmax)
		{
			if(m_err_num != 0) m_clear_err0();
			m_dMinX = Xmin;
			m_dMaxX = Xmax;
			m_dMinY = Ymin;
			m_dMaxY = Ymax;
			m_dMinZ = Zmin;
			m_dMaxZ = Zmax;
			m_dMinM = Mmin;
			m_dMaxM = Mmax;
		}

		// This method prevents a new read when the requested bytes are already in the buffer.
		// At most 32000 bytes are read at a time.
		public unsafe sbyte * m_getShapeBuffer(int position, int size)
		{
			int newSize;
			int i_tmpSize;
			int size_available;

			// Offset in bytes
			int buffer_reminder = m_iBufferEnd;
			if((position + size) > buffer_reminder)
			{
				// Skips forward in the file over bytes between the buffered end and the requested
				// position.
				size_available = position - buffer_reminder;
				m_iBufferStart = position;
				m_pMainFile.Seek(size_available, 1);
				m_iBufferEnd += size_available;
				// Reads the rest of the record, with its length shifted left by one to turn words
				// into bytes, limited to 32000 bytes. A size beyond that window is not reloaded.
				i_tmpSize = ((m_iRecContentLength << 1) - (position + 0));
				if(i_tmpSize < 32000)
					newSize = i_tmpSize;
				else
					newSize = 32000;
				m_pMainFile.Read(m_pReadShapeBuf, newSize);
				m_iBufferEnd += newSize;
			}
			// Returns a pointer into the read buffer at the offset of position from the buffer
			// start.
			return (sbyte*)((position - m_iBufferStart + (Int64)m_pReadShapeBuf)) + 0;
		}

		public void Destroy()
		{
			GC.SuppressFinalize(this);
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
		}
	}
} // namespace GpsShapeNET
