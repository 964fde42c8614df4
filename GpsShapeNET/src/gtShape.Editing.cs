using System;

namespace GpsShapeNET
{
	// Node and part editing, measures and searches of a shape.
	//
	// A node is a record of m_shape_size (40) bytes: x, y, z and m as doubles, then its node ID.
	// An editable shape keeps one gtDBManager of node records for each part in m_pPartList; a fixed
	// shape keeps one block m_pFixedDB: a gtPartInfo for each part, then the nodes of all parts.
	internal partial class gtShape
	{
		public override void Close()
		{
			m_close();
		}

		protected override unsafe void Finalize()
		{
			m_free_fixed();
			base.Finalize();
		}

		// ---- node values --------------------------------------------------------------

		public void SetX (double x)
		{
			SetNode(x, m_dNodeCoordY, m_dNodeCoordZ, m_dNodeCoordM);
		}

		public void SetY (double y)
		{
			SetNode(m_dNodeCoordX, y, m_dNodeCoordZ, m_dNodeCoordM);
		}

		public void SetZ (double z)
		{
			SetNode(m_dNodeCoordX, m_dNodeCoordY, z, m_dNodeCoordM);
		}

		public void SetM (double m)
		{
			SetNode(m_dNodeCoordX, m_dNodeCoordY, m_dNodeCoordZ, m);
		}

		// sets the current node; the bounding box follows it
		public void SetNode (double x, double y, double z, double m)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			if(!m_bFixedShape &&!m_bDBInitiated) {
				m_init_db();
			}
			if(GetNodeCount()==0) {
				m_set_err(GT_ERR_STATE, "The part has no node to set");
				ExitLock();
				return;
			}
			bool recalc=false;
			// a lone node is its own box, which m_need_recalc_bounding sets
			if(m_bNewNode && m_iTotalNodeCount>1) {
				// the new node's old values are a copy of a node that is still there
				m_extend_bounding(ref m_dNodeCoordX, ref m_dMinX, ref m_dMaxX, x);
				m_extend_bounding(ref m_dNodeCoordY, ref m_dMinY, ref m_dMaxY, y);
				m_extend_bounding(ref m_dNodeCoordZ, ref m_dMinZ, ref m_dMaxZ, z);
				m_extend_bounding(ref m_dNodeCoordM, ref m_dMinM, ref m_dMaxM, m);
			} else {
				recalc|=m_need_recalc_bounding(ref m_dNodeCoordX, ref m_dMinX, ref m_dMaxX, x);
				recalc|=m_need_recalc_bounding(ref m_dNodeCoordY, ref m_dMinY, ref m_dMaxY, y);
				recalc|=m_need_recalc_bounding(ref m_dNodeCoordZ, ref m_dMinZ, ref m_dMaxZ, z);
				recalc|=m_need_recalc_bounding(ref m_dNodeCoordM, ref m_dMinM, ref m_dMaxM, m);
			}
			m_bNewNode=false;
			m_store_node();
			m_bShapeIsEmpty=false;
			m_make_dirty();
			if(recalc) {
				m_recalculate_bounding_box(true, true, true, true);
			}
			ExitLock();
		}

		// the current node as a position of the template's datum or grid; null without a template
		public gtPosition GetPosition ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			gtPosition pos=null;
			if(m_pTemplatePosition!=null) {
				pos=m_pTemplatePosition.Copy();
				pos.SetCoordinates(m_dNodeCoordX, m_dNodeCoordY);
				pos.SetAltitude(m_dNodeCoordZ, 0);
				m_copy_err(pos);
			}
			ExitLock();
			return pos;
		}

		// sets the current node from a position, converted to the template's datum or grid
		public void SetPosition (gtPosition pos)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			gtPosition mpos=m_make_same_datum_or_grid(pos);
			if(m_err_num==0) {
				double x, y;
				if(m_pTemplatePosition.GetGrid()!=0) {
					x=mpos.GetEasting();
					y=mpos.GetNorthing();
				} else {
					x=mpos.GetLongitudeDecDeg();
					y=mpos.GetLatitudeDecDeg();
				}
				double z=mpos.GetAltitude(0);
				if(m_copy_err(mpos)==0) {
					SetNode(x, y, z, m_dNodeCoordM);
				}
			}
			if(mpos!=null && !System.Environment.HasShutdownStarted && mpos.ReleaseObject()==0) {
				mpos.DestroyObject();
			}
			ExitLock();
		}

		public void GetBoundingBox (ref double Xmin, ref double Xmax, ref double Ymin, ref double Ymax, ref double Zmin, ref double Zmax, ref double Mmin, ref double Mmax)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			if(!m_bFixedShape &&!m_bDBInitiated) {
				m_init_db();
			}
			Xmin=m_dMinX;
			Xmax=m_dMaxX;
			Ymin=m_dMinY;
			Ymax=m_dMaxY;
			Zmin=m_dMinZ;
			Zmax=m_dMaxZ;
			Mmin=m_dMinM;
			Mmax=m_dMaxM;
			ExitLock();
		}

		// ---- node editing -------------------------------------------------------------

		// inserts a node before index in the current part (-1 appends) and makes it current;
		// it starts as a copy of the current node, so the bounding box stays right until it is set
		public unsafe bool NewNode (int index)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			if(!m_check_editable()) {
				ExitLock();
				return false;
			}
			int count=GetNodeCount();
			if(index==-1)	index=count;
			if(index<0 || index>count) {
				m_set_err(GT_ERR_INDEX, "Node index out of range");
				ExitLock();
				return false;
			}
			if(m_iTotalNodeCount==0) {
				m_dNodeCoordX=m_dNodeCoordY=m_dNodeCoordZ=m_dNodeCoordM=0.0;
			}
			m_iNodeID=m_iNodeIDCounter++;
			double* rec=stackalloc double[5];
			m_fill_record(rec);
			m_pPartDBManager.InsertRecord(index, rec);
			m_iCurrentNodeIndex=index;
			m_iTotalNodeCount++;
			m_bNewNode=true;
			m_bShapeIsEmpty=false;
			m_make_dirty();
			ExitLock();
			return true;
		}

		public void AddNode (double x, double y, double z, double m)
		{
			if(NewNode(-1)) {
				SetNode(x, y, z, m);
			}
		}

		// deletes the current node; the next one (or the new last one) becomes current
		public void DeleteNode ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			if(!m_check_editable()) {
				ExitLock();
				return;
			}
			int count=GetNodeCount();
			if(count==0) {
				m_set_err(GT_ERR_STATE, "The part has no node to delete");
				ExitLock();
				return;
			}
			bool onEdge=m_on_bounding_box();
			m_pPartDBManager.DeleteRecord(m_iCurrentNodeIndex);
			m_iTotalNodeCount--;
			int index=m_iCurrentNodeIndex;
			if(index>count-2)	index=count-2;
			m_select_node(index<0 ? 0 : index);
			m_after_removal(onEdge);
			ExitLock();
		}

		// ---- part editing -------------------------------------------------------------

		// inserts an empty part before index (-1 appends) and makes it current
		public void NewPart (int index)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			if(m_bFixedShape) {
				m_set_err(GT_ERR_STATE, "A fixed shape cannot be edited");
				ExitLock();
				return;
			}
			if(m_pPartList==null) {
				m_init_db();
			}
			int count=m_pPartList.Count();
			if(index==-1)	index=count;
			if(index<0 || index>count) {
				m_set_err(GT_ERR_INDEX, "Part index out of range");
				ExitLock();
				return;
			}
			gtDBManager pDatabase=new gtDBManager(m_shape_size, 20, 50, 100);
			m_pPartList.Insert(pDatabase, index+1, false);
			if(!System.Environment.HasShutdownStarted && pDatabase.ReleaseObject()==0) {
				pDatabase.DestroyDBManager();
			}
			m_bIsPartOK=true;
			m_set_part_index(index);
			m_make_dirty();
			ExitLock();
		}

		// deletes the current part; a shape keeps at least one (empty) part
		public void DeletePart ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			if(!m_check_editable()) {
				ExitLock();
				return;
			}
			bool onEdge=m_on_bounding_box();
			m_iTotalNodeCount-=GetNodeCount();
			int index=m_iCurrentPartIndex;
			m_pPartList.Remove(m_pPartDBManager);
			m_pPartDBManager=null;
			if(m_pPartList.Count()==0) {
				m_bDBInitiated=false;
				m_init_db();
			}
			if(index>=m_pPartList.Count())	index=m_pPartList.Count()-1;
			m_select_part(index);
			m_after_removal(onEdge);
			ExitLock();
		}

		// reverses the order of the nodes of the current part
		public unsafe void InvertPart ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			if(!m_check_editable()) {
				ExitLock();
				return;
			}
			double* a=stackalloc double[5];
			double* b=stackalloc double[5];
			for(int i=0, j=GetNodeCount()-1; i<j; i++, j--) {
				m_get_node(i, a);
				m_get_node(j, b);
				m_put_node(i, b);
				m_put_node(j, a);
			}
			m_select_node(m_iCurrentNodeIndex);
			m_make_dirty();
			ExitLock();
		}

		// removes all nodes of the current part
		public void ClearPart ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			if(!m_check_editable()) {
				ExitLock();
				return;
			}
			bool onEdge=m_on_bounding_box();
			int count=GetNodeCount();
			for(int i=count-1; i>=0; i--) {
				m_pPartDBManager.DeleteRecord(i);
			}
			m_iTotalNodeCount-=count;
			m_iCurrentNodeIndex=0;
			m_after_removal(onEdge);
			ExitLock();
		}

		// removes all parts and nodes; the shape keeps its template, ID and attribute
		public unsafe void ClearShape ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			m_free_fixed();
			m_bFixedShape=false;
			m_iFixedPartCount=0;
			m_iFixedNodeCount=0;
			m_pCurrentPart=null;
			m_free_parts();
			m_bDBInitiated=false;
			m_init_db();
			m_iTotalNodeCount=0;
			m_iCurrentNodeIndex=0;
			m_bNewNode=false;
			m_bShapeIsEmpty=true;
			m_dNodeCoordX=m_dNodeCoordY=m_dNodeCoordZ=m_dNodeCoordM=0.0;
			m_set_bounding_box(0, 0, 0, 0, 0, 0, 0, 0);
			m_make_dirty();
			ExitLock();
		}

		// ---- fixed shapes -------------------------------------------------------------

		// turns the shape into a fixed shape of PartCount empty parts
		public unsafe void FixedPartCount (int PartCount)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			if(PartCount<0) {
				m_set_err(GT_ERR_INDEX, "Part count out of range");
				ExitLock();
				return;
			}
			ClearShape();
			m_free_parts();
			m_pFixedDB=m_new_fixed_block(new int[PartCount]);
			m_bFixedShape=true;
			m_bIsPartOK=false;
			m_select_part(0);
			ExitLock();
		}

		// gives part PartIndex of a fixed shape NodeCount nodes; nodes it already has keep their values
		public unsafe void FixedNodeCount (int PartIndex, int NodeCount)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			if(!m_bFixedShape || PartIndex<0 || PartIndex>=m_iFixedPartCount || NodeCount<0) {
				m_set_err(m_bFixedShape ? GT_ERR_INDEX : GT_ERR_STATE, "Not a fixed shape, or part or node count out of range");
				ExitLock();
				return;
			}
			int[] counts=new int[m_iFixedPartCount];
			for(int i=0; i<counts.Length; i++) {
				counts[i]=((gtPartInfo*)m_pFixedDB)[i].m_iNodeCount;
			}
			int delta=NodeCount-counts[PartIndex];
			counts[PartIndex]=NodeCount;
			byte* block=m_new_fixed_block(counts);
			double* rec=stackalloc double[5];
			for(int p=0; p<counts.Length; p++) {
				int old=((gtPartInfo*)m_pFixedDB)[p].m_iNodeCount;
				for(int i=0; i<counts[p]; i++) {
					if(i<old) {
						Buffer.MemoryCopy(m_fixed_node(m_pFixedDB, p, i), rec, m_shape_size, m_shape_size);
					} else {
						rec[0]=rec[1]=rec[2]=rec[3]=0.0;
						*(int*)(rec+4)=m_iNodeIDCounter++;
					}
					Buffer.MemoryCopy(rec, m_fixed_node(block, p, i), m_shape_size, m_shape_size);
				}
			}
			m_free_fixed();
			m_pFixedDB=block;
			m_iFixedNodeCount+=delta;
			m_iTotalNodeCount+=delta;
			m_select_part(PartIndex);
			if(delta<0) {
				m_recalculate_bounding_box(true, true, true, true);
			}
			m_make_dirty();
			ExitLock();
		}

		// moves the nodes into one fixed block, or back into editable parts
		public unsafe void SetFixedSize (bool fixedShape)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			if(!m_bFixedShape &&!m_bDBInitiated) {
				m_init_db();
			}
			if(fixedShape!=m_bFixedShape) {
				int partIndex=m_iCurrentPartIndex;
				int nodeIndex=m_iCurrentNodeIndex;
				double[][] parts=new double[GetPartCount()][];
				for(int p=0; p<parts.Length; p++) {
					parts[p]=m_part_records(p);
				}
				if(fixedShape) {
					int[] counts=new int[parts.Length];
					for(int p=0; p<parts.Length; p++) {
						counts[p]=parts[p].Length/5;
					}
					byte* block=m_new_fixed_block(counts);
					for(int p=0; p<parts.Length; p++) {
						fixed(double* src=parts[p]) {
							Buffer.MemoryCopy(src, m_fixed_node(block, p, 0), parts[p].Length*8, parts[p].Length*8);
						}
					}
					m_free_parts();
					m_pFixedDB=block;
					m_iFixedNodeCount=m_iTotalNodeCount;
					m_bFixedShape=true;
				} else {
					m_free_fixed();
					m_bFixedShape=false;
					m_iFixedPartCount=0;
					m_iFixedNodeCount=0;
					m_pCurrentPart=null;
					m_pPartList=new gtLinkedList();
					for(int p=0; p<parts.Length; p++) {
						gtDBManager pDatabase=new gtDBManager(m_shape_size, 20, 50, 100);
						fixed(double* src=parts[p]) {
							for(int i=0; i<parts[p].Length/5; i++) {
								pDatabase.InsertRecord(-1, src+i*5);
							}
						}
						m_pPartList.Insert(pDatabase, -1, false);
						if(!System.Environment.HasShutdownStarted && pDatabase.ReleaseObject()==0) {
							pDatabase.DestroyDBManager();
						}
					}
					m_bDBInitiated=true;
				}
				m_select_part(partIndex);
				m_select_node(nodeIndex);
				m_make_dirty();
			}
			ExitLock();
		}

		// ---- copies -------------------------------------------------------------------

		public gtShape Copy ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			if(!m_bFixedShape &&!m_bDBInitiated) {
				m_init_db();
			}
			gtShape copy=m_copy_parts(0, GetPartCount()-1);
			copy.m_copy_state_info(this);
			copy.m_set_bounding_box(m_dMinX, m_dMaxX, m_dMinY, m_dMaxY, m_dMinZ, m_dMaxZ, m_dMinM, m_dMaxM);
			copy.m_select_part(m_iCurrentPartIndex);
			copy.m_select_node(m_iCurrentNodeIndex);
			ExitLock();
			return copy;
		}

		// a new shape of the parts StartIndex to StopIndex (-1 is the last part)
		public unsafe gtShape Copy (int StartIndex, int StopIndex)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			int count=GetPartCount();
			if(StartIndex==-1)	StartIndex=count-1;
			if(StopIndex==-1)	StopIndex=count-1;
			if(StartIndex<0 || StopIndex>=count || StartIndex>StopIndex) {
				m_set_err(GT_ERR_INDEX, "Part index out of range");
				ExitLock();
				return null;
			}
			gtShape copy=m_copy_parts(StartIndex, StopIndex);
			int partIndex=m_iCurrentPartIndex;
			int nodeIndex=m_iCurrentNodeIndex;
			double xmin, xmax, ymin, ymax, zmin, zmax, mmin, mmax;
			m_get_bounding_box(StartIndex, StopIndex, &xmin, &xmax, &ymin, &ymax, &zmin, &zmax, &mmin, &mmax);
			m_select_part(partIndex);
			m_select_node(nodeIndex);
			copy.m_set_bounding_box(xmin, xmax, ymin, ymax, zmin, zmax, mmin, mmax);
			copy.m_select_part(0);
			ExitLock();
			return copy;
		}

		// ---- template -----------------------------------------------------------------

		// converts every node to the datum or grid of NewDatumGrid, which becomes the template
		public unsafe void ConvertDatumGrid (gtPosition NewDatumGrid)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			if(NewDatumGrid==null) {
				m_set_err(GT_ERR_STATE, "No datum grid to convert to");
				ExitLock();
				return;
			}
			if(m_pTemplatePosition!=null && !m_is_same_datum_or_grid(m_pTemplatePosition, NewDatumGrid)) {
				int partIndex=m_iCurrentPartIndex;
				int nodeIndex=m_iCurrentNodeIndex;
				bool toGrid=NewDatumGrid.GetGrid()!=0;
				double* rec=stackalloc double[5];
				int partCount=GetPartCount();
				for(int p=0; p<partCount && m_err_num==0; p++) {
					m_set_part_index(p);
					int count=GetNodeCount();
					for(int i=0; i<count && m_err_num==0; i++) {
						m_get_node(i, rec);
						gtPosition pos=m_pTemplatePosition.Copy();
						pos.SetCoordinates(rec[0], rec[1]);
						if(toGrid) {
							pos.MakeSameGrid(NewDatumGrid);
							rec[0]=pos.GetEasting();
							rec[1]=pos.GetNorthing();
						} else {
							pos.MakeSameDatum(NewDatumGrid);
							rec[0]=pos.GetLongitudeDecDeg();
							rec[1]=pos.GetLatitudeDecDeg();
						}
						if(m_copy_err(pos)==0) {
							m_put_node(i, rec);
						}
						if(!System.Environment.HasShutdownStarted && pos.ReleaseObject()==0) {
							pos.DestroyObject();
						}
					}
				}
				if(m_err_num!=0) {
					ExitLock();
					return;
				}
				m_select_part(partIndex);
				m_select_node(nodeIndex);
				if(m_iTotalNodeCount>0) {
					m_recalculate_bounding_box(true, true, true, true);
				}
			}
			SetDatumGridTemplate(NewDatumGrid);
			ExitLock();
		}

		// ---- measures -----------------------------------------------------------------

		// length of the path from node StartNodeIndex to StopNodeIndex of the current part, in
		// metres for a template with a datum or grid, else in coordinate units
		public unsafe double Distance (int StartNodeIndex, int StopNodeIndex)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			int count=GetNodeCount();
			if(StartNodeIndex==-1)	StartNodeIndex=count-1;
			if(StopNodeIndex==-1)	StopNodeIndex=count-1;
			if(StartNodeIndex<0 || StopNodeIndex<0 || StartNodeIndex>=count || StopNodeIndex>=count) {
				m_set_err(GT_ERR_INDEX, "Node index out of range");
				ExitLock();
				return 0.0;
			}
			if(StartNodeIndex>StopNodeIndex) {
				int t=StartNodeIndex;
				StartNodeIndex=StopNodeIndex;
				StopNodeIndex=t;
			}
			gtPosition p1=null, p2=null;
			if(m_pTemplatePosition!=null && m_pTemplatePosition.GetGrid()==0) {
				p1=m_pTemplatePosition.Copy();
				p2=m_pTemplatePosition.Copy();
			}
			double* a=stackalloc double[5];
			double* b=stackalloc double[5];
			double distance=0.0;
			m_get_node(StartNodeIndex, a);
			for(int i=StartNodeIndex+1; i<=StopNodeIndex; i++) {
				m_get_node(i, b);
				if(p1!=null) {
					p1.SetCoordinates(a[0], a[1]);
					p2.SetCoordinates(b[0], b[1]);
					distance+=p1.Distance(p2, 1);
				} else {
					distance+=Math.Sqrt((b[0]-a[0])*(b[0]-a[0])+(b[1]-a[1])*(b[1]-a[1]));
				}
				double* t=a;
				a=b;
				b=t;
			}
			if(p1!=null) {
				m_copy_err(p1);
				m_copy_err(p2);
			}
			ExitLock();
			return distance;
		}

		// area of a clean polygon: clockwise parts count positive, islands negative; 0.0 otherwise
		public double Area ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			if(m_area_modified_count!=m_modified_count) {
				int partIndex=m_iCurrentPartIndex;
				int nodeIndex=m_iCurrentNodeIndex;
				double area=0.0;
				if(IsCleanPolygon()) {
					int partCount=GetPartCount();
					for(int p=0; p<partCount; p++) {
						m_select_part(p);
						area+=m_part_area();
					}
				}
				m_select_part(partIndex);
				m_select_node(nodeIndex);
				m_area=area;
				m_area_modified_count=m_modified_count;
			}
			double result=m_area;
			ExitLock();
			return result;
		}

		// area of the current (closed) part: positive when clockwise, negative when anti clockwise
		public double PartArea ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			int nodeIndex=m_iCurrentNodeIndex;
			double area=m_part_area();
			m_select_node(nodeIndex);
			ExitLock();
			return area;
		}

		// whether a line of this shape crosses a line of the other
		public bool IsIntersecting (gtShape shape)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			bool ok=false;
			if(shape!=null) {
				if(!m_is_same_shape_type(shape)) {
					m_set_err(GT_ERR_STATE, "The shapes have different datum grid templates");
				} else {
					ok=m_are_shapes_intersecting(this, shape);
				}
			}
			ExitLock();
			return ok;
		}

		// makes the node closest to (x, y) current and returns its distance
		public unsafe double FindClosestNode (double x, double y)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			double best=-1.0;
			int bestPart=m_iCurrentPartIndex, bestNode=m_iCurrentNodeIndex;
			double* rec=stackalloc double[5];
			int partCount=GetPartCount();
			for(int p=0; p<partCount; p++) {
				m_select_part(p);
				int count=GetNodeCount();
				for(int i=0; i<count; i++) {
					m_get_node(i, rec);
					double d=Math.Sqrt((rec[0]-x)*(rec[0]-x)+(rec[1]-y)*(rec[1]-y));
					if(best<0.0 || d<best) {
						best=d;
						bestPart=p;
						bestNode=i;
					}
				}
			}
			m_select_part(bestPart);
			m_select_node(bestNode);
			ExitLock();
			return best<0.0 ? 0.0 : best;
		}

		// makes the first node of the line closest to (x, y) current and returns the distance
		public unsafe double FindClosestVector (double x, double y)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			double best=-1.0;
			int bestPart=m_iCurrentPartIndex, bestNode=m_iCurrentNodeIndex;
			double* a=stackalloc double[5];
			double* b=stackalloc double[5];
			int partCount=GetPartCount();
			for(int p=0; p<partCount; p++) {
				m_select_part(p);
				int count=GetNodeCount();
				for(int i=0; i<count; i++) {
					m_get_node(i, a);
					if(i+1<count) {
						m_get_node(i+1, b);
					} else if(i>0) {
						break;
					} else {
						m_get_node(i, b);
					}
					double d=m_distance_node_to_vector(x, y, a[0], a[1], b[0], b[1]);
					if(best<0.0 || d<best) {
						best=d;
						bestPart=p;
						bestNode=i;
					}
				}
			}
			m_select_part(bestPart);
			m_select_node(bestNode);
			ExitLock();
			return best<0.0 ? 0.0 : best;
		}

		// ---- cursor -------------------------------------------------------------------

		// selects node index of the current part (-1 the last) and loads its values
		private unsafe void m_set_node_index (int index)
		{
			EnterLock();
			int count=GetNodeCount();
			if(index==-1)	index=count-1;
			if(count==0 && index<=0) {
				m_iCurrentNodeIndex=0;
			} else if(index<0 || index>=count) {
				m_set_err(GT_ERR_INDEX, "Node index out of range");
			} else {
				double* rec=stackalloc double[5];
				m_get_node(index, rec);
				m_iCurrentNodeIndex=index;
				m_dNodeCoordX=rec[0];
				m_dNodeCoordY=rec[1];
				m_dNodeCoordZ=rec[2];
				m_dNodeCoordM=rec[3];
				m_iNodeID=*(int*)(rec+4);
				m_bNewNode=false;
			}
			ExitLock();
		}

		// selects part index (-1 the last) and its first node
		private unsafe void m_set_part_index (int index)
		{
			EnterLock();
			int count=GetPartCount();
			if(index==-1)	index=count-1;
			if(index<0 || index>=count) {
				m_set_err(GT_ERR_INDEX, "Part index out of range");
				ExitLock();
				return;
			}
			m_iCurrentPartIndex=index;
			if(m_bFixedShape) {
				m_pCurrentPart=(gtPartInfo*)m_pFixedDB+index;
				m_bIsPartOK=true;
			} else {
				gtDBManager part=(gtDBManager)m_pPartList.GetByIndex(index+1);
				m_pPartDBManager=part;
				if(!System.Environment.HasShutdownStarted)	part.ReleaseObject();
			}
			m_iCurrentNodeIndex=0;
			if(GetNodeCount()>0) {
				m_set_node_index(0);
			}
			ExitLock();
		}

		// the same, for restoring a cursor: an index that is gone is not an error
		private void m_select_node (int index)
		{
			m_set_node_index(index);
			if(m_err_num!=0)	m_clear_err0();
		}

		private void m_select_part (int index)
		{
			m_set_part_index(index);
			if(m_err_num!=0)	m_clear_err0();
		}

		// ---- helpers ------------------------------------------------------------------

		private bool m_check_editable ()
		{
			if(m_bFixedShape) {
				m_set_err(GT_ERR_STATE, "A fixed shape cannot be edited");
				return false;
			}
			if(!m_bDBInitiated) {
				m_init_db();
			}
			return true;
		}

		// a copy of pos in the datum or grid of the template; null and an error without either
		private gtPosition m_make_same_datum_or_grid (gtPosition pos)
		{
			if(pos==null || m_pTemplatePosition==null) {
				m_set_err(GT_ERR_STATE, pos==null ? "No position" : "The shape has no datum grid template");
				return null;
			}
			gtPosition mpos=pos.Copy();
			if(mpos!=null && !m_is_same_datum_or_grid(mpos, m_pTemplatePosition)) {
				if(m_pTemplatePosition.GetGrid()!=0) {
					mpos.MakeSameGrid(m_pTemplatePosition);
				} else {
					mpos.MakeSameDatum(m_pTemplatePosition);
				}
			}
			if(mpos==null)	m_copy_err(pos);
			else	m_copy_err(mpos);
			return mpos;
		}

		private static void m_extend_bounding (ref double nodeValue, ref double currentMinValue, ref double currentMaxValue, double newValue)
		{
			if(newValue<currentMinValue)	currentMinValue=newValue;
			if(newValue>currentMaxValue)	currentMaxValue=newValue;
			nodeValue=newValue;
		}

		// whether the current part has a node on an edge of the bounding box
		private unsafe bool m_on_bounding_box ()
		{
			bool x=false, y=false, z=false, m=false;
			return m_check_bounding(&x, &y, &z, &m);
		}

		// after nodes are removed: the bounding box is found again if they lay on its edge
		private void m_after_removal (bool onEdge)
		{
			if(m_iTotalNodeCount==0) {
				m_set_bounding_box(0, 0, 0, 0, 0, 0, 0, 0);
			} else if(onEdge) {
				m_recalculate_bounding_box(true, true, true, true);
			}
			m_bNewNode=false;
			m_make_dirty();
		}

		private unsafe void m_fill_record (double* rec)
		{
			rec[0]=m_dNodeCoordX;
			rec[1]=m_dNodeCoordY;
			rec[2]=m_dNodeCoordZ;
			rec[3]=m_dNodeCoordM;
			*(int*)(rec+4)=m_iNodeID;
		}

		// writes the current node's values to its record
		private unsafe void m_store_node ()
		{
			double* rec=stackalloc double[5];
			m_fill_record(rec);
			m_put_node(m_iCurrentNodeIndex, rec);
		}

		private unsafe void m_get_node (int index, double* rec)
		{
			if(m_bFixedShape) {
				Buffer.MemoryCopy(m_fixed_node(m_pFixedDB, m_iCurrentPartIndex, index), rec, m_shape_size, m_shape_size);
			} else {
				m_pPartDBManager.GetRecord(index, rec);
			}
		}

		private unsafe void m_put_node (int index, double* rec)
		{
			if(m_bFixedShape) {
				Buffer.MemoryCopy(rec, m_fixed_node(m_pFixedDB, m_iCurrentPartIndex, index), m_shape_size, m_shape_size);
			} else {
				m_pPartDBManager.SetRecord(index, rec);
			}
		}

		// the node records of a part, five doubles a node; the cursor is kept
		private unsafe double[] m_part_records (int part)
		{
			int partIndex=m_iCurrentPartIndex;
			int nodeIndex=m_iCurrentNodeIndex;
			m_select_part(part);
			double[] nodes=new double[GetNodeCount()*5];
			fixed(double* rec=nodes) {
				for(int i=0; i<nodes.Length/5; i++) {
					m_get_node(i, rec+i*5);
				}
			}
			m_select_part(partIndex);
			m_select_node(nodeIndex);
			return nodes;
		}

		// a new editable shape holding copies of the parts start to stop, with the same template,
		// ID, file and attribute
		private unsafe gtShape m_copy_parts (int start, int stop)
		{
			gtShape copy=new gtShape(true);
			for(int p=start; p<=stop; p++) {
				double[] nodes=m_part_records(p);
				copy.NewPart(-1);
				fixed(double* rec=nodes) {
					for(int i=0; i<nodes.Length/5; i++) {
						copy.m_pPartDBManager.InsertRecord(-1, rec+i*5);
					}
				}
				copy.m_iTotalNodeCount+=nodes.Length/5;
			}
			copy.m_iShapeID=m_iShapeID;
			copy.m_iNodeIDCounter=m_iNodeIDCounter;
			copy.m_bShapeIsEmpty=m_bShapeIsEmpty;
			if(m_pTemplatePosition!=null) {
				gtPosition pos=m_pTemplatePosition.Copy();
				copy.SetDatumGridTemplate(pos);
				if(!System.Environment.HasShutdownStarted && pos.ReleaseObject()==0) {
					pos.DestroyObject();
				}
			}
			copy.m_shapeFile=m_shapeFile;
			if(m_shapeAttribute!=null) {
				m_shapeAttribute.AddReference();
				copy.m_shapeAttribute=m_shapeAttribute;
			}
			return copy;
		}

		// whether a line of part1 of shape1 crosses a line of part2 of shape2; each pair of lines
		// is tested on its own, so lines that only meet at a node do not count
		private unsafe bool m_are_parts_intersecting (gtShape shape1, gtShape shape2, int part1, int part2)
		{
			double[] n1=shape1.m_part_records(part1);
			double[] n2=shape2.m_part_records(part2);
			bool samePart=(shape1==shape2 && part1==part2);
			for(int a=0; a+1<n1.Length/5; a++) {
				for(int b=0; b+1<n2.Length/5; b++) {
					if(samePart && a==b)	continue;
					int v1_state=0, v2_state=0;
					if(m_is_intersecting(n1[a*5], n1[a*5+1], n1[a*5+5], n1[a*5+6], n2[b*5], n2[b*5+1], n2[b*5+5], n2[b*5+6], &v1_state, &v2_state)) {
						return true;
					}
				}
			}
			return false;
		}

		// whether (x, y) lies inside the current part, taken as closed
		private unsafe bool m_is_inside_part (double x, double y)
		{
			int count=GetNodeCount();
			if(count<3)	return false;
			bool inside=false;
			double* a=stackalloc double[5];
			double* b=stackalloc double[5];
			m_get_node(count-1, a);
			for(int i=0; i<count; i++) {
				m_get_node(i, b);
				if((b[1]>y)!=(a[1]>y) && x<(a[0]-b[0])*(y-b[1])/(a[1]-b[1])+b[0]) {
					inside=!inside;
				}
				double* t=a;
				a=b;
				b=t;
			}
			return inside;
		}

		// ---- fixed block --------------------------------------------------------------

		private unsafe byte* m_fixed_node (byte* block, int part, int index)
		{
			return block+m_iFixedPartCount*m_part_size+(((gtPartInfo*)block)[part].m_iFirstNode+index)*m_shape_size;
		}

		// a block for parts of the given node counts, with its part heads filled in
		private unsafe byte* m_new_fixed_block (int[] counts)
		{
			int total=0;
			foreach(int c in counts)	total+=c;
			byte* block=(byte*)Module1.@new((uint)(counts.Length*m_part_size+total*m_shape_size));
			int first=0;
			for(int p=0; p<counts.Length; p++) {
				gtPartInfo* part=(gtPartInfo*)block+p;
				part->m_iNodeCount=counts[p];
				part->m_iFirstNode=first;
				part->m_iReserved=0;
				first+=counts[p];
			}
			m_iFixedPartCount=counts.Length;
			return block;
		}

		private void m_free_parts ()
		{
			if(m_pPartList!=null && !System.Environment.HasShutdownStarted && m_pPartList.ReleaseObject()==0) {
				m_pPartList.DestroyObject();
			}
			m_pPartList=null;
			m_pPartDBManager=null;
		}

		private unsafe void m_free_fixed ()
		{
			if(m_pFixedDB!=null) {
				Module1.delete(m_pFixedDB);
				m_pFixedDB=null;
				m_pCurrentPart=null;
			}
		}
	}
}
