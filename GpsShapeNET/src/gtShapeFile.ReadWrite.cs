using System;
using System.IO;

namespace GpsShapeNET
{
	// Reading and writing the files of a shape file in the published ESRI layout: the main file
	// (.shp) and its index (.shx) begin with the same 100-byte header (file code 9994, lengths in
	// 16-bit words, big-endian; version 1000, shape type and bounding box, little-endian); a record is
	// its number and content length (big-endian) and its content (little-endian). The attributes are
	// in the .dbf, the projection in the .prj.
	//
	// Read returns the shapes in file order, or those of the selection: SelectByBoundingBoxAndResolution
	// (m_iSelectByIndex 1) and SelectByIsInside (2) read them through the cache of shape bounding
	// boxes, which WriteCache keeps in a file beside the shape file (.gtc) for the next open.
	internal partial class gtShapeFile
	{
		private const int CACHE_PART_SIZE = 1000;

		protected override unsafe void Finalize()
		{
			if(m_pReadShapeBuf != null)
			{
				Module1.delete(m_pReadShapeBuf);
				m_pReadShapeBuf = null;
			}
			base.Finalize();
		}

		/// <summary>
		/// Mode 1 (or less) opens an existing shape file to read; 2 makes a new one; 3 opens an
		/// existing one to add shapes at its end. The .dbf and .prj beside it are opened when there.
		/// </summary>
		public unsafe void Open(gtString fileName, int iMode)
		{
			if(m_err_num != 0) m_clear_err0();
			if(m_bMainFileOpen) Close();
			if(fileName == null)
			{
				m_set_err(GT_ERR_FILE, "No file name");
				return;
			}
			fileName.AddReference();
			m_pFileName = fileName;
			m_iFileMode = iMode;
			m_bReadOnly = iMode < 2;
			short mode = (short)(iMode < 2 ? 1 : iMode);
			m_pMainFile = new gtFile();
			m_pIndexFile = new gtFile();
			m_pMainFile.Open(m_file_name(".shp"), mode);
			if(m_copy_err(m_pMainFile) == 0)
			{
				m_pIndexFile.Open(m_file_name(".shx"), mode);
				m_copy_err(m_pIndexFile);
			}
			m_bMainFileOpen = m_pMainFile.IsOpened();
			m_bIndexFileOpen = m_pIndexFile.IsOpened();
			if(m_err_num == 0)
			{
				if(iMode == 2)
				{
					m_iMainFileLength = 50;
					m_iIndexFileLength = 50;
					m_write_headers();
				}
				else
				{
					m_read_headers();
				}
			}
			if(m_err_num != 0)
			{
				int err = m_err_num;
				string desc = new string(GetErrDesc());
				m_iFileMode = 0;
				Close();
				m_set_err(err, desc);
				return;
			}
			if(iMode != 2)
			{
				gtString name = m_file_name(".dbf");
				if(gtFile.Exists(name))
				{
					m_gtDbfFile = new gtDbfFile();
					m_gtDbfFile.Open(name, iMode < 2 ? 1 : 3);
				}
				name = m_file_name(".prj");
				if(gtFile.Exists(name))
				{
					m_gtPrjFile = new gtPrjFile();
					m_gtPrjFile.Open(name, 1);
					m_gtPrjFile.ReadTree();
					gtPosition pos = m_gtPrjFile.GetDatumGridTemplate();
					if(pos != null)
					{
						SetDatumGridTemplate(pos);
						pos.ReleaseObject();
					}
				}
			}
			m_pMainFile.Seek(100, 0);
			m_iRecordNumber = 0;
			m_iSelectByIndex = 0;
			m_bCancel = false;
			m_bCacheInitialized = false;
		}

		/// <summary>
		/// The next shape, of the file or of the selection, or null at the end or after Cancel.
		/// The caller owns the returned reference.
		/// </summary>
		public gtShape Read()
		{
			if(m_err_num != 0) m_clear_err0();
			if(!m_check_open()) return null;
			EnterLock();
			bool cancel = m_bCancel;
			m_bCancel = false;
			ExitLock();
			if(cancel)
			{
				m_iSelectByIndex = 0;
				return null;
			}
			if(m_iSelectByIndex == 1) return m_readNextShapeInCache(m_dCacheResSquared);
			if(m_iSelectByIndex == 2) return m_readNextShapeIfInside();
			if(m_pMainFile.Tell() >= m_iMainFileLength * 2) return null;
			return m_readByResolution(-1.0);
		}

		/// <summary>
		/// Adds the shape, in the file's shape type, as the last record, with its attributes when it
		/// has them (a null shape is written as a null record). In append mode the read position is
		/// kept.
		/// </summary>
		public unsafe void Write(gtShape shape)
		{
			if(m_err_num != 0) m_clear_err0();
			if(!m_check_open()) return;
			if(m_iFileMode < 2)
			{
				m_set_err(GT_ERR_STATE, "The shape file is open to read only");
				return;
			}
			byte[] content = m_encode(shape);
			int position = m_pMainFile.Tell();
			int offset = m_iMainFileLength;
			sbyte* head = stackalloc sbyte[8];
			int idx = 0;
			IntToBytes(m_iNumberOfShapes + 1, head, 2, &idx);
			IntToBytes(content.Length / 2, head + idx, 2, &idx);
			m_pMainFile.Seek(offset * 2, 0);
			m_pMainFile.Write(head, 8);
			fixed(byte* p = content) m_pMainFile.Write(p, content.Length);
			idx = 0;
			IntToBytes(offset, head, 2, &idx);
			IntToBytes(content.Length / 2, head + idx, 2, &idx);
			m_pIndexFile.Seek(m_iIndexFileLength * 2, 0);
			m_pIndexFile.Write(head, 8);
			if(m_copy_err(m_pMainFile) != 0 || m_copy_err(m_pIndexFile) != 0) return;
			m_iMainFileLength += 4 + content.Length / 2;
			m_iIndexFileLength += 4;
			if(shape != null && shape.GetTotalNodeCount() > 0) m_update_bounding_box(shape);

			gtDbfDataRecord record = shape != null ? shape.GetAttribute() : null;
			if(record != null && m_gtDbfFile == null)
			{
				// a new table, with a blank record for each shape before this one
				m_gtDbfFile = new gtDbfFile();
				m_gtDbfFile.Open(m_file_name(".dbf"), 2);
				gtDbfHeader header = record.GetHeader();
				m_gtDbfFile.SetHeader(header);
				header.ReleaseObject();
				for(int i = 0; i < m_iNumberOfShapes; i++) m_gtDbfFile.WriteRecord(null);
			}
			if(m_gtDbfFile != null)
			{
				m_gtDbfFile.WriteRecord(record);
				m_copy_err(m_gtDbfFile);
			}
			record?.ReleaseObject();
			m_iNumberOfShapes++;
			if(m_iFileMode == 3) m_pMainFile.Seek(position, 0);
		}

		/// <summary>
		/// Goes to shape number iOffset (0 is the first, the number of shapes is the end); reading
		/// goes on in file order from there.
		/// </summary>
		public unsafe void Seek(int iOffset)
		{
			if(m_err_num != 0) m_clear_err0();
			if(!m_check_open()) return;
			if(iOffset < 0 || iOffset > m_iNumberOfShapes)
			{
				m_set_err(GT_ERR_INDEX, "Shape index out of range");
				return;
			}
			m_iSelectByIndex = 0;
			int offset = m_iMainFileLength;
			if(iOffset < m_iNumberOfShapes)
			{
				sbyte* entry = stackalloc sbyte[4];
				int idx = 0;
				m_pIndexFile.Seek(100 + iOffset * 8, 0);
				m_pIndexFile.Read(entry, 4);
				offset = BytesToInt(entry, 2, &idx);
			}
			m_pMainFile.Seek(offset * 2, 0);
			m_iRecordNumber = iOffset;
		}

		// the whole file, in file order
		public void SelectAll()
		{
			Seek(0);
		}

		/// <summary>
		/// Selects the shapes whose bounding box overlaps the given one and whose size is at least
		/// the resolution; their nodes closer than the resolution are thinned out.
		/// </summary>
		public void SelectByBoundingBoxAndResolution(double minX, double maxX, double minY, double maxY, double resolution)
		{
			if(m_err_num != 0) m_clear_err0();
			if(!m_check_open()) return;
			m_select(minX, maxX, minY, maxY, resolution > 0.0 ? resolution * resolution : -1.0);
			m_iSelectByIndex = 1;
		}

		/// <summary>
		/// Selects the shapes that hold the position.
		/// </summary>
		public void SelectByIsInside(gtPosition pos)
		{
			if(m_err_num != 0) m_clear_err0();
			if(!m_check_open()) return;
			pos.AddReference();
			m_objPositionInside?.ReleaseObject();
			m_objPositionInside = pos;
			double x, y;
			gtPosition mpos = pos.Copy();
			if(m_pTemplatePosition != null && m_pTemplatePosition.GetGrid() != 0)
			{
				mpos.MakeSameGrid(m_pTemplatePosition);
				x = mpos.GetEasting();
				y = mpos.GetNorthing();
			}
			else
			{
				if(m_pTemplatePosition != null) mpos.MakeSameDatum(m_pTemplatePosition);
				x = mpos.GetLongitudeDecDeg();
				y = mpos.GetLatitudeDecDeg();
			}
			if(m_copy_err(mpos) != 0) return;
			m_select(x, x, y, y, -1.0);
			m_iSelectByIndex = 2;
		}

		/// <summary>
		/// Another shape file object on the same file, open to read, with the same template and
		/// selection (read again from its start).
		/// </summary>
		public gtShapeFile Copy()
		{
			if(m_err_num != 0) m_clear_err0();
			gtShapeFile copy = new gtShapeFile();
			if(m_bMainFileOpen)
			{
				copy.Open(m_pFileName, 1);
				if(m_copy_err(copy) != 0) return copy;
				copy.m_pMainFile.Seek(m_pMainFile.Tell(), 0);
				if(m_bCacheInitialized && m_pShapeCache != null)
				{
					gtShapeCache cache = m_pShapeCache.Copy();
					copy.SetCache(cache);
					cache.ReleaseObject();
				}
				copy.m_iSelectByIndex = m_iSelectByIndex;
				copy.m_dCacheMinX = m_dCacheMinX;
				copy.m_dCacheMaxX = m_dCacheMaxX;
				copy.m_dCacheMinY = m_dCacheMinY;
				copy.m_dCacheMaxY = m_dCacheMaxY;
				copy.m_dCacheResSquared = m_dCacheResSquared;
				copy.m_bFirstCacheRequest = true;
				m_objPositionInside?.AddReference();
				copy.m_objPositionInside = m_objPositionInside;
			}
			copy.SetDatumGridTemplate(m_pTemplatePosition);
			return copy;
		}

		/// <summary>
		/// The file name given to Open, with an added reference.
		/// </summary>
		public gtString GetFileName()
		{
			if(m_err_num != 0) m_clear_err0();
			m_pFileName?.AddReference();
			return m_pFileName;
		}

		/// <summary>
		/// The template every shape read gets, and WriteProjection writes.
		/// </summary>
		public void SetDatumGridTemplate(gtPosition pos)
		{
			if(m_err_num != 0) m_clear_err0();
			pos?.AddReference();
			if(m_pTemplatePosition != null && !System.Environment.HasShutdownStarted && m_pTemplatePosition.ReleaseObject() == 0)
			{
				m_pTemplatePosition.DestroyObject();
			}
			m_pTemplatePosition = pos;
			// cached shapes carry the old template
			if(m_bCacheInitialized && m_pShapeCache != null) m_pShapeCache.CleanCache(true, -1.0, -1.0, -1.0, -1.0);
		}

		/// <summary>
		/// Writes the template to the .prj beside the shape file.
		/// </summary>
		public void WriteProjection()
		{
			if(m_err_num != 0) m_clear_err0();
			if(m_pTemplatePosition == null || m_pFileName == null)
			{
				m_set_err(GT_ERR_STATE, "No datum grid template or no file name");
				return;
			}
			if(m_gtPrjFile != null)
			{
				m_gtPrjFile.Close();
				m_gtPrjFile.ReleaseObject();
			}
			m_gtPrjFile = new gtPrjFile();
			m_gtPrjFile.Open(m_file_name(".prj"), 2);
			if(m_copy_err(m_gtPrjFile) != 0) return;
			m_gtPrjFile.SetDatumGridTemplate(m_pTemplatePosition);
			m_gtPrjFile.WriteTree();
			m_copy_err(m_gtPrjFile);
			m_gtPrjFile.Close();
		}

		/// <summary>
		/// Writes the cache of shape bounding boxes to the .gtc beside the shape file: the main
		/// file's length in words, the node count, then the 48-byte nodes.
		/// </summary>
		public unsafe void WriteCache()
		{
			if(m_err_num != 0) m_clear_err0();
			if(!m_check_open()) return;
			if(!m_bCacheInitialized) m_init_cache();
			MemoryStream nodes = new MemoryStream();
			byte[] node = new byte[sizeof(gtShapeCacheNode)];
			gtShapeCachePart part = m_pShapeCache.FindFirstShape(m_dMinX, m_dMaxX, m_dMinY, m_dMaxY, -1.0);
			while(part != null)
			{
				fixed(byte* p = node) *(gtShapeCacheNode*)p = *part.GetCurrentShapeNode();
				nodes.Write(node, 0, node.Length);
				part.ReleaseObject();
				part = m_pShapeCache.FindNextShape();
			}
			m_bFirstCacheRequest = true;
			int* head = stackalloc int[2];
			head[0] = m_iMainFileLength;
			head[1] = (int)(nodes.Length / node.Length);
			m_pCacheFile = new gtFile();
			m_pCacheFile.Open(m_file_name(".gtc"), 2);
			m_pCacheFile.Write(head, 8);
			byte[] data = nodes.ToArray();
			fixed(byte* p = data) m_pCacheFile.Write(p, data.Length);
			m_bCacheWritten = m_copy_err(m_pCacheFile) == 0;
			m_pCacheFile.Close();
		}

		// Reads the record at the main file's position; nodes closer than the resolution (squared)
		// to the node taken before are left out, the first and last node of a part are kept.
		private unsafe gtShape m_readByResolution(double resolution)
		{
			int recordStart = m_pMainFile.Tell();
			sbyte* head = stackalloc sbyte[8];
			if(m_pMainFile.Read(head, 8) != 8) return null;
			int idx = 0;
			m_iRecordNumber = BytesToInt(head, 2, &idx);
			m_iRecContentLength = BytesToInt(head + 4, 2, &idx);
			if(m_pReadShapeBuf == null) m_pReadShapeBuf = (sbyte*)Module1.@new(32000);
			m_iBufferStart = 0;
			m_iBufferEnd = 0;
			int length = m_iRecContentLength * 2;
			int type = length >= 4 ? *(int*)m_getShapeBuffer(0, 4) : 0;
			int parts = 0, points = 0, partsAt = -1, xyAt = 4;
			switch(type)
			{
				case 1: case 11: case 21:
					parts = points = 1;
					break;
				case 8: case 18: case 28:
					parts = 1;
					points = *(int*)m_getShapeBuffer(36, 4);
					xyAt = 40;
					break;
				case 3: case 5: case 13: case 15: case 23: case 25: case 31:
					parts = *(int*)m_getShapeBuffer(36, 4);
					points = *(int*)m_getShapeBuffer(40, 4);
					partsAt = 44;
					xyAt = 44 + 4 * parts * (type == 31 ? 2 : 1);
					break;
			}
			// z and m follow the points, each array (but a point's) after its range
			bool z = m_has_z(type);
			int range = xyAt == 4 ? 0 : 16;
			int zAt = z ? xyAt + 16 * points + range : -1;
			int mAt = z ? zAt + 8 * points + range : (type > 20 ? xyAt + 16 * points + range : -1);
			if(mAt + 8 * points > length) mAt = -1;
			gtShape shape = new gtShape(this);
			for(int p = 0; p < parts; p++)
			{
				if(p > 0) shape.NewPart(-1);
				int first = partsAt < 0 ? 0 : *(int*)m_getShapeBuffer(partsAt + 4 * p, 4);
				int last = partsAt < 0 || p + 1 == parts ? points : *(int*)m_getShapeBuffer(partsAt + 4 * p + 4, 4);
				double lastX = 0.0, lastY = 0.0;
				for(int i = first; i < last; i++)
				{
					double x = *(double*)m_getShapeBuffer(xyAt + 16 * i, 8);
					double y = *(double*)m_getShapeBuffer(xyAt + 16 * i + 8, 8);
					if(resolution > 0.0 && i != first && i != last - 1 && (x - lastX) * (x - lastX) + (y - lastY) * (y - lastY) < resolution) continue;
					double zValue = zAt >= 0 ? *(double*)m_getShapeBuffer(zAt + 8 * i, 8) : 0.0;
					double mValue = mAt >= 0 ? *(double*)m_getShapeBuffer(mAt + 8 * i, 8) : 0.0;
					shape.AddNode(x, y, zValue, mValue);
					lastX = x;
					lastY = y;
				}
			}
			shape.SetShapeID(m_iRecordNumber - 1);
			if(m_pTemplatePosition != null) shape.SetDatumGridTemplate(m_pTemplatePosition);
			shape.SetPartIndex(0);
			m_pMainFile.Seek(recordStart + 8 + length, 0);
			return shape;
		}

		// The record content of the shape in the file's shape type, little-endian.
		private byte[] m_encode(gtShape shape)
		{
			int type = shape != null ? m_iShapeFileType : 0;
			MemoryStream content = new MemoryStream();
			BinaryWriter writer = new BinaryWriter(content);
			writer.Write(type);
			if(type == 0) return content.ToArray();
			int partIndex = shape.GetPartIndex();
			int nodeIndex = shape.GetNodeIndex();
			int parts = shape.GetPartCount();
			int[] starts = new int[parts];
			System.Collections.Generic.List<double[]> nodes = new System.Collections.Generic.List<double[]>();
			for(int p = 0; p < parts; p++)
			{
				shape.SetPartIndex(p);
				starts[p] = nodes.Count;
				for(int i = 0; i < shape.GetNodeCount(); i++)
				{
					shape.SetNodeIndex(i);
					double[] node = new double[4];
					shape.GetNode(ref node[0], ref node[1], ref node[2], ref node[3]);
					nodes.Add(node);
				}
			}
			shape.SetPartIndex(partIndex);
			shape.SetNodeIndex(nodeIndex);
			bool point = type == 1 || type == 11 || type == 21;
			bool z = m_has_z(type);
			bool m = z || type > 20;
			if(point)
			{
				double[] node = nodes.Count > 0 ? nodes[0] : new double[4];
				writer.Write(node[0]);
				writer.Write(node[1]);
				if(z) writer.Write(node[2]);
				if(m) writer.Write(node[3]);
				return content.ToArray();
			}
			double xmin = 0, xmax = 0, ymin = 0, ymax = 0, zmin = 0, zmax = 0, mmin = 0, mmax = 0;
			shape.GetBoundingBox(ref xmin, ref xmax, ref ymin, ref ymax, ref zmin, ref zmax, ref mmin, ref mmax);
			writer.Write(xmin);
			writer.Write(ymin);
			writer.Write(xmax);
			writer.Write(ymax);
			if(type != 8 && type != 18 && type != 28)
			{
				writer.Write(parts);
				writer.Write(nodes.Count);
				foreach(int start in starts) writer.Write(start);
				// a multipatch's parts are rings
				if(type == 31) foreach(int start in starts) writer.Write(5);
			}
			else
			{
				writer.Write(nodes.Count);
			}
			foreach(double[] node in nodes)
			{
				writer.Write(node[0]);
				writer.Write(node[1]);
			}
			for(int v = 2; v <= 3; v++)
			{
				if(v == 2 ? !z : !m) continue;
				writer.Write(v == 2 ? zmin : mmin);
				writer.Write(v == 2 ? zmax : mmax);
				foreach(double[] node in nodes) writer.Write(node[v]);
			}
			return content.ToArray();
		}

		// The header of both files: file code, length in words, version, shape type, bounding box.
		private unsafe void m_write_headers()
		{
			sbyte* head = stackalloc sbyte[100];
			for(int file = 0; file < 2; file++)
			{
				for(int i = 0; i < 100; i++) head[i] = 0;
				int idx = 0;
				IntToBytes(9994, head, 2, &idx);
				idx = 24;
				IntToBytes(file == 0 ? m_iMainFileLength : m_iIndexFileLength, head + idx, 2, &idx);
				IntToBytes(1000, head + idx, 1, &idx);
				IntToBytes(m_iShapeFileType, head + idx, 1, &idx);
				double* box = (double*)(head + 36);
				box[0] = m_dMinX;
				box[1] = m_dMinY;
				box[2] = m_dMaxX;
				box[3] = m_dMaxY;
				box[4] = m_dMinZ;
				box[5] = m_dMaxZ;
				box[6] = m_dMinM;
				box[7] = m_dMaxM;
				gtFile target = file == 0 ? m_pMainFile : m_pIndexFile;
				int position = target.Tell();
				target.Seek(0, 0);
				target.Write(head, 100);
				target.Seek(position, 0);
				m_copy_err(target);
			}
		}

		private unsafe void m_read_headers()
		{
			sbyte* head = stackalloc sbyte[100];
			int idx = 0;
			if(m_pMainFile.Read(head, 100) != 100 || BytesToInt(head, 2, &idx) != 9994)
			{
				m_set_err(GT_ERR_FORMAT, "Not a shape file");
				return;
			}
			m_iFileCode = 9994;
			idx = 24;
			m_iMainFileLength = BytesToInt(head + idx, 2, &idx);
			m_iFileVersion = BytesToInt(head + idx, 1, &idx);
			m_iShapeFileType = BytesToInt(head + idx, 1, &idx);
			double* box = (double*)(head + 36);
			m_set_boundingbox(box[0], box[2], box[1], box[3], box[4], box[5], box[6], box[7]);
			m_bZType = m_has_z(m_iShapeFileType);
			m_bMType = m_bZType || m_iShapeFileType > 20;
			idx = 24;
			if(m_pIndexFile.Read(head, 100) != 100)
			{
				m_set_err(GT_ERR_FORMAT, "Not a shape index file");
				return;
			}
			m_iIndexFileLength = BytesToInt(head + idx, 2, &idx);
			m_iNumberOfShapes = (m_iIndexFileLength * 2 - 100) / 8;
		}

		// Starts a selection: the cache is made on the first one, and cached shapes are dropped
		// when they were read for another resolution or lie outside the box.
		private void m_select(double minX, double maxX, double minY, double maxY, double resSquared)
		{
			if(!m_bCacheInitialized) m_init_cache();
			m_pShapeCache.CleanCache(resSquared != m_dCacheResSquared, minX, maxX, minY, maxY);
			m_dCacheMinX = minX;
			m_dCacheMaxX = maxX;
			m_dCacheMinY = minY;
			m_dCacheMaxY = maxY;
			m_dCacheResSquared = resSquared;
			m_bFirstCacheRequest = true;
		}

		// The cache of every shape's bounding box, from the .gtc when it belongs to this main file,
		// else from the records.
		private unsafe void m_init_cache()
		{
			gtShapeCache cache = new gtShapeCache(CACHE_PART_SIZE);
			int position = m_pMainFile.Tell();
			gtString name = m_file_name(".gtc");
			int* head = stackalloc int[2];
			bool loaded = false;
			if(gtFile.Exists(name))
			{
				gtFile file = new gtFile(name);
				if(file.Read(head, 8) == 8 && head[0] == m_iMainFileLength)
				{
					gtShapeCacheNode node;
					for(int i = 0; i < head[1] && file.Read(&node, sizeof(gtShapeCacheNode)) == sizeof(gtShapeCacheNode); i++)
					{
						cache.Add(node.m_dMinX, node.m_dMaxX, node.m_dMinY, node.m_dMaxY, node.m_dSize, node.dwStartOffsetInMainFile);
					}
					loaded = true;
				}
				file.Close();
			}
			if(!loaded)
			{
				byte[] index = new byte[m_iNumberOfShapes * 8];
				m_pIndexFile.Seek(100, 0);
				fixed(byte* p = index) m_pIndexFile.Read(p, index.Length);
				double* box = stackalloc double[5];
				for(int i = 0; i < m_iNumberOfShapes; i++)
				{
					int idx = 0;
					int offset;
					fixed(byte* p = index) offset = BytesToInt((sbyte*)p + 8 * i, 2, &idx) * 2;
					m_pMainFile.Seek(offset + 8, 0);
					int type;
					m_pMainFile.Read(&type, 4);
					if(type == 0) continue;
					m_pMainFile.Read(box, 32);
					if(type == 1 || type == 11 || type == 21)
					{
						box[2] = box[0];
						box[3] = box[1];
					}
					double dx = box[2] - box[0], dy = box[3] - box[1];
					cache.Add(box[0], box[2], box[1], box[3], dx * dx + dy * dy, offset);
				}
			}
			m_pMainFile.Seek(position, 0);
			SetCache(cache);
			cache.ReleaseObject();
		}

		// whether records of the shape type hold z values (and then m values too)
		private static bool m_has_z(int type)
		{
			return type == 11 || type == 13 || type == 15 || type == 18 || type == 31;
		}

		private bool m_check_open()
		{
			if(!m_bMainFileOpen) m_set_err(GT_ERR_STATE, "The shape file is not open");
			return m_bMainFileOpen;
		}

		// The name of the file beside the shape file with the given extension.
		private gtString m_file_name(string extension)
		{
			return new gtString(Path.ChangeExtension(m_pFileName.NETGetString(), extension));
		}
	}
}
