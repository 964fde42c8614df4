using System;

namespace GpsShapeNET
{
	// This class stores a shape
	// 
	// A shape is a 'Region of Influence'.  It is aggregation of all the individual
	// parts which comprise the shape (or region).  Each part may have one or more
	// nodes.  A node is simply a coordinate with a defined datum and for a grid
	// an ellipsoid.
	internal partial class gtShape : gtObject
	{
		private     int	m_iShapeID;
		private     bool	m_bFixedShape;
		private     unsafe byte*       m_pFixedDB;
		private     unsafe gtPartInfo*       m_pCurrentPart;
		private     int	m_iFixedPartCount;
		private     int	m_iFixedNodeCount;
		private     bool	m_bDBInitiated;		// whether a local DB has been instantiated (which is needed for a change)
		private     gtDBManager 			m_pPartDBManager;
		private     double m_dNodeCoordX;
		private     double m_dNodeCoordY;
		private     double m_dNodeCoordZ;
		private     double m_dNodeCoordM;
		private     int	m_iCurrentNodeIndex;		// index into current part
		private     int	m_iCurrentPartIndex;
		private     double m_dMinX;
		private     double m_dMaxX;
		private     double m_dMinY;
		private     double m_dMaxY;
		private     double m_dMinZ;
		private     double m_dMaxZ;
		private     double m_dMinM;
		private     double m_dMaxM;
		private     bool	m_bNodeDirty;			// indicates whether bounding box has changed on last node edit
		private     gtLinkedList 			m_pPartList;
		private     gtPosition 				m_pTemplatePosition;		// the readpoints position or a grid reference
		private     gtPosition 				m_pNodePosition;		// current node position (without moving the readpoint or a grid reference)
		private     int	m_iNodeID;
		private     int	m_iNodeIDCounter;
		private     int	m_iTotalNodeCount;
		private     bool	m_bShapeIsEmpty;
		private     bool	m_bShapeIsPixel;
		private     bool	m_bNewNode;			// indicates whether being set from a newly created node
		private     bool	m_bIsPartOK;			// whether any parts have been loaded into the linked list
		private     int	m_iNodeCount;
		private     int	m_part_size;
		private     int	m_shape_size;		// must be at least 36 bytes for header
		private     int	m_modified_count;	// increment whenever there is a modification either shape or part checked against current value of GetModifyFlag
		private     bool	m_is_polygon;		// whether the shape is a polygon that is not self-intersecting (it is closed at least) as determined by IsCleanPolygon
		private     int	m_is_polygon_modified_count;	// what the modified_count was when we last determined whether the shape is a clean polygon
		private     double	m_area;	// "" for the last area claculation
		private     int	m_area_modified_count;	// "" for the last area claculation
		private     double	m_distance;	// "" for the last distance claculation
		private     int	m_distance_modified_count;	// "" for the last distance claculation
		private     double	m_x;
		private    gtDbfDataRecord 	m_shapeAttribute;
		private    gtShapeFile	m_shapeFile;
		private    bool	m_bOutsideNodes;		// cache has been added to in spite of the bounding box

		private gtShape (bool empty)
		{
			bool ok=false;
			try {
				if(m_err_num!=0)	m_clear_err0();
				m_init();
				m_pPartList=new gtLinkedList();
				if(!empty) {
					NewPart(-1);
				}
				m_bDBInitiated=true;
				ok=true;
			}
			finally {
				if(!ok) {
					DestroyObject();
				}
			}
		}

		public gtShape (gtShapeFile pShapeFile)
		{
			bool ok=false;
			try {
				if(m_err_num!=0)	m_clear_err0();
				m_init();
				m_shapeFile=pShapeFile;
				ok=true;
			}
			finally {
				if(!ok) {
					DestroyObject();
				}
			}
		}

		public gtShape ()
		{
			bool ok=false;
			try {
				if(m_err_num!=0)	m_clear_err0();
				m_init();
				ok=true;
			}
			finally {
				if(!ok) {
					DestroyObject();
				}
			}
		}

		// objects that contain multi threaded access should lock and unlock their memory
		public void LockObject ()
		{
			EnterLock();
		}

		public void UnlockObject ()
		{
			ExitLock();
		}

		public bool GetFixedSize ()
		{
			return m_bFixedShape;
		}

		public bool IsCleanPolygon ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();

			// check / initialise linked list and part database if required
			if(!m_bFixedShape &&!m_bDBInitiated) {
				m_init_db();
			}

			bool fResult;

			// The answer is cached against the modification count. m_init sets the count to 1 and
			// the cached count to 0, so the first call always computes it.
			if(m_is_polygon_modified_count==m_modified_count) {
				fResult=m_is_polygon;
				ExitLock();
				return fResult;
			}

			// presume valid
			m_is_polygon=true;
			// The node and part cursor are saved here because the checks below move it. They are
			// put back at the end so that callers see the same current node.
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			int		original_node_index=m_iCurrentNodeIndex;
			ExitLock();

			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			int		original_part_index=m_iCurrentPartIndex;
			ExitLock();

			int part_count=GetPartCount();

			// check for intersection or open part end nodes
			for(int i=0; i<part_count && m_is_polygon; i++) {

				if(m_err_num!=0)	m_clear_err0();
				m_set_part_index(i);		// this could fail since we mey nwould not be able to set the next index (exceptions swallowed in all but gtSHpaeFile)

				if(!m_is_part_closed()) {
					m_is_polygon=false;		// not closed
					break;
				}

				// a closed part needs at least four nodes
				// eleminats the simple linear spikes we get in street files
				if(GetNodeCount()<4) {
					m_is_polygon=false;
					break;
				}
				// Every part is tested against every part, itself included, so self-crossing
				// within one part is found as well as crossings between parts.
				for(int j=0; j<part_count && m_is_polygon; j++) {
					if(m_are_parts_intersecting(this, this, i, j)) {
						m_is_polygon=false;
						break;
					}
				}
			}

			// if the part is a non self-intersecting polygon we need to check for a part inside any other part - its an island!
			// I believe this is true since we have cleared the part end nodes and the intersection check
			// I also assume that the winding number check works for the 'other' part being a hole.
			if(m_is_polygon) {
				for(int i=0; i<part_count; i++) {
					int clockwise=0;
					for(int j=0; j<part_count; j++) {
						if(i!=j) {
							if(m_err_num!=0)	m_clear_err0();
							m_set_part_index(i);
							if(m_err_num!=0)	m_clear_err0();
							m_set_node_index(0);
							double x, y;
							EnterLock();
							if(m_err_num!=0)	m_clear_err0();
							x=m_dNodeCoordX;
							ExitLock();
							EnterLock();
							if(m_err_num!=0)	m_clear_err0();
							y=m_dNodeCoordY;
							ExitLock();
							if(m_err_num!=0)	m_clear_err0();
							m_set_part_index(j);
							if(m_is_inside_part(x, y)) {
								clockwise++;
							}
						}
					}
					if(m_err_num!=0)	m_clear_err0();
					m_set_part_index(i);
					bool isclockwise=( (m_part_area()>=0.0) ? true : false );

					// a part inside an odd number of other parts is an island and must run the other way round to an outer part
					if(clockwise % 2==1 ) {
						if(isclockwise) {
							// we would be going the wrong way round islands!
							m_is_polygon=false;
							break;
						}
					} else {
						if(!isclockwise) {
							// we would be going the wrong way round outer parts
							m_is_polygon=false;
							break;
						}
					}
				}
			}

			// reset the current node and part pos
			if(m_err_num!=0)	m_clear_err0();
			m_set_part_index(original_part_index);
			if(m_err_num!=0)	m_clear_err0();
			m_set_node_index(original_node_index);

			// The count is stamped after the cursor is restored. Restoring moves only the cursor
			// and does not bump the count, so the cached result stays valid.
			m_is_polygon_modified_count=m_modified_count;
			fResult=m_is_polygon;
			ExitLock();
			return fResult;
		}

		// whether the node lies inside of the shape grid or readpoint
		public bool IsInside (gtPosition pos)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			gtPosition mpos=m_make_same_datum_or_grid(pos);

			if(m_err_num!=0) {
				// A failed conversion may still have returned an object. Its reference is dropped
				// here, and the method reports false, meaning outside.
				if(mpos!=null && !System.Environment.HasShutdownStarted && mpos.ReleaseObject()==0) {
					mpos.DestroyObject();
				}
				ExitLock();
				return false;
			}

			bool ok;
			// The shape's coordinates are eastings and northings when the template has a grid, and
			// longitude and latitude in decimal degrees otherwise. The converted point is read the
			// same way.
			if(m_pTemplatePosition.GetGrid()!=0) {
				ok=IsInside(mpos.GetEasting(), mpos.GetNorthing());
			} else {
				ok=IsInside(mpos.GetLongitudeDecDeg(), mpos.GetLatitudeDecDeg());
			}
			if(mpos!=null && !System.Environment.HasShutdownStarted && mpos.ReleaseObject()==0) {
				mpos.DestroyObject();
			}
			ExitLock();
			return ok;
		}

		// whether the node lies inside of the readpoint or grid template
		public bool IsInside (double x, double y)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();

			// if the point outside the bounding boix return immediately
			if(x>=m_dMaxX || x<=m_dMinX || y>=m_dMaxY || y<=m_dMinY ) {
				ExitLock();
				return false;
			}
 
			// close the part if not already (well insert a node just in case it wasn't naughty!)
			bool current_part_closed=false;
			bool result=false;

			double original_x=0;
			double original_y=0;

			int original_part_index=GetPartIndex();
			int original_node_index=GetNodeIndex();
			int part_count=GetPartCount();

			// The result toggles once per part that contains the point (even-odd rule). A point
			// inside an outer part and inside a hole part ends up false.
			for(int part_index=0; part_index<part_count; part_index++) {

				if(m_err_num!=0)	m_clear_err0();
				m_set_part_index(part_index);
				int node_count=GetNodeCount();
				if(node_count>0) {

					// insert the closing node
					SetNodeIndex(0);
					original_x=GetX();
					original_y=GetY();
					// A closing node is added only for parts with three or more nodes whose last
					// node differs from the first. Parts that are already closed are left as they
					// are.
					if(node_count>2) {
						SetNodeIndex(-1);
						if(original_x!=GetX() || original_y!=GetY()) {

							// insert a copy of the first node
							if(NewNode(-1)) {
								// The temporary closing node takes z and m of 0. It is deleted
								// again before the next part, but it does pass through the node
								// editing path.
								SetNode(original_x, original_y, 0, 0);
								current_part_closed=true;
							}
						}
					}
				}

				if(m_is_inside_part(x, y)) {
					result=!result;
				}

				// remove the closing block if necessary
				// leave all in a weird state if we become invalid during a loop - just used to get out
				if(current_part_closed) {
					if(m_err_num!=0)	m_clear_err0();
					m_set_node_index(-1);
					DeleteNode();
					current_part_closed=false;
				}
			}

			// put it back to start
			if(m_err_num!=0)	m_clear_err0();
			m_set_part_index(original_part_index);
			if(m_err_num!=0)	m_clear_err0();
			m_set_node_index(original_node_index);

			ExitLock();
			return result;
		}

		// GetX returns the easting or longitude in decminal degrees
		public double GetX ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			double X=m_dNodeCoordX;
			ExitLock();
			return X;
		}

		//returns the northing or latitude in decimal degrees
		public double GetY ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			double Y=m_dNodeCoordY;
			ExitLock();
			return Y;
		}

		// z only really used to store elevation in metres
		public double GetZ ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			double Z=m_dNodeCoordZ;
			ExitLock();
			return Z;
		}

		// indicates measurement
		public double GetM ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			double M=m_dNodeCoordM;
			ExitLock();
			return M;
		}

		public int GetShapeID ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();

			// check / initialise linked list and part database if required
			if(!m_bFixedShape &&!m_bDBInitiated) {
				m_init_db();
			}
			int ID=m_iShapeID;
			ExitLock();
			return ID;
		}

		public void SetShapeID (int iShapeID)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();

			// check / initialise linked list and part database if required
			if(!m_bFixedShape &&!m_bDBInitiated) {
				m_init_db();
			}
			// The count is bumped only on a real change, so setting the same ID does not
			// invalidate cached polygon, area or distance results.
			if(m_iShapeID!=iShapeID) {
				m_iShapeID=iShapeID;
				m_modified_count++;
			}
			ExitLock();
		}

		public int GetNodeIndex ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			int		index=m_iCurrentNodeIndex;
			ExitLock();
			return index;
		}

		// can throw - exceptions only caught in gtShapefile
		public void SetNodeIndex (int index)
		{
			if(m_err_num!=0)	m_clear_err0();
			m_set_node_index(index);
		}

		public int GetPartIndex ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			int		index=m_iCurrentPartIndex;
			ExitLock();
			return index;
		}

		// can throw - exceptions only caught in gtShapefile
		public void SetPartIndex (int index)
		{
			if(m_err_num!=0)	m_clear_err0();
			m_set_part_index(index);
		}

		public void SetNode (gtPosition pos)
		{
			if(m_err_num!=0)	m_clear_err0();
			SetPosition(pos);
		}

		public void GetNode(ref double x, ref double y ,ref double z, ref double m)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			x = m_dNodeCoordX;
			y = m_dNodeCoordY;
			z = m_dNodeCoordZ;
			m = m_dNodeCoordM;
			ExitLock();
		}

		// return the closest distance between the vertex and a node on the current readpoint or grid reference
		public double FindClosestNode (gtPosition pos)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			gtPosition mpos=m_make_same_datum_or_grid(pos);

			if(m_err_num!=0) {
				// A conversion error returns 0.0, which is the same value as a point lying on a
				// node. Callers cannot tell the two apart from the return value.
				if(mpos!=null && !System.Environment.HasShutdownStarted && mpos.ReleaseObject()==0) {
					mpos.DestroyObject();
				}
				ExitLock();
				return 0.0;
			}

			double distance;

			// Grid templates measure in easting and northing units. Datum templates measure in
			// decimal degrees, so this distance is in degrees and not metres.
			if(m_pTemplatePosition.GetGrid()!=0) {
				distance=FindClosestNode(mpos.GetEasting(), mpos.GetNorthing());
			} else {
				distance=FindClosestNode(mpos.GetLongitudeDecDeg(), mpos.GetLatitudeDecDeg());
			}
			if(mpos!=null && !System.Environment.HasShutdownStarted && mpos.ReleaseObject()==0) {
				mpos.DestroyObject();
			}
			ExitLock();
			return distance;
		}

		// return the closest distance between the vertex and any line in the current readpoint or grid reference
		public double FindClosestVector (gtPosition pos)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			gtPosition mpos=m_make_same_datum_or_grid(pos);

			if(m_err_num!=0) {
				if(mpos!=null && !System.Environment.HasShutdownStarted && mpos.ReleaseObject()==0) {
					mpos.DestroyObject();
				}
				ExitLock();
				return 0.0;
			}

			double trueDistance;
			if(m_pTemplatePosition.GetGrid()!=0) {
				trueDistance=FindClosestVector(mpos.GetEasting(), mpos.GetNorthing() );
			} else {
				trueDistance=FindClosestVector(mpos.GetLongitudeDecDeg(), mpos.GetLatitudeDecDeg() );
			}
			if(mpos!=null && !System.Environment.HasShutdownStarted && mpos.ReleaseObject()==0) {
				mpos.DestroyObject();
			}
			ExitLock();
			return trueDistance;
		}

		/// <summary>
		/// The returned position carries an added reference. The caller must release it, as
		/// m_is_same_shape_type does.
		/// </summary>
		public gtPosition GetDatumGridTemplate ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();

			// check / initialise linked list and part database if required
			if(!m_bFixedShape &&!m_bDBInitiated) {
				m_init_db();
			}
			gtPosition temp=null;
			gtPosition pPosition=m_pTemplatePosition;
			if(pPosition!=null) {
				pPosition.AddReference();
			}
			if(temp!=null && !System.Environment.HasShutdownStarted && temp.ReleaseObject()==0) {
				temp.DestroyObject();
			}
			gtPosition val=m_pTemplatePosition;
			ExitLock();
			return val;
		}

		// Set a pointer to a template grid position
		public void SetDatumGridTemplate (gtPosition pos)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();

			// check / initialise linked list and part database if required
			if(!m_bFixedShape &&!m_bDBInitiated) {
				m_init_db();
			}
			// The new position is referenced before the old one is released. Passing the object
			// that is already held therefore cannot drop its count to zero and destroy it.
			if(pos!=null) {
				pos.AddReference();
			}
			if(m_pTemplatePosition!=null && !System.Environment.HasShutdownStarted) {
				if(m_pTemplatePosition.ReleaseObject()==0) {
					gtPosition cleanup=m_pTemplatePosition;
					if(cleanup!=null) {
						cleanup.DestroyObject();
					}
				}
				m_pTemplatePosition=null;
			}
			m_pTemplatePosition=pos;
			// The count is bumped even when the same template is set again, so cached results are
			// recomputed after any call.
			m_modified_count++;
			ExitLock();
		}

		// state function
		// returns the modification counter of the shape
		public int GetModifiedCount ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			int count=m_modified_count;
			ExitLock();
			return count;
		}

		// state function
		// returns the total number of nodes in the shape
		public int GetTotalNodeCount ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			int count=m_iTotalNodeCount;
			ExitLock();
			return count;
		}

		// get the node count for the current part
		public int GetNodeCount ()
		{
			bool					 coherent=true;
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			int iResult=0;

			// For a fixed shape, the first int of the current part block holds that part's node
			// count. The count is 0 when no part has been loaded.
			if(m_bFixedShape==coherent) {
				if(m_bIsPartOK==coherent) {
					unsafe {
						iResult=*(int*)m_pCurrentPart;
					}
				}
			} else {
				if(!m_bDBInitiated) {
					m_init_db();
				}
				// For an editable shape, each node of the current part is one record in that
				// part's database.
				iResult=m_pPartDBManager.GetRecordCount();
			}
			ExitLock();
			return iResult;
		}

		// get the number of parts in the shape
		public int GetPartCount ()
		{
			bool					 coherent=true;
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			int iResult=0;
			if(m_bFixedShape==coherent) {
				iResult=m_iFixedPartCount;
			} else {
				if(!m_bDBInitiated) {
					m_init_db();
				}
				iResult=m_pPartList.Count();
			}
			ExitLock();
			return iResult;
		}

		// state function for pixel shapes
		public bool GetPixelShape ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();

			// check / initialise linked list and part database if required
			if(!m_bFixedShape &&!m_bDBInitiated) {
				m_init_db();
			}
			bool fResult=m_bShapeIsPixel;
			ExitLock();
			return fResult;
		}

		public void SetPixelShape (bool fPixel)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();

			// check / initialise linked list and part database if required
			if(!m_bFixedShape &&!m_bDBInitiated) {
				m_init_db();
			}
			if(m_bShapeIsPixel!=fPixel) {
				m_bShapeIsPixel=fPixel;
				m_modified_count++;
			}
			ExitLock();
		}

		// return the node ID of the current node
		public int GetNodeID ()
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();

			// check / initialise linked list and part database if required
			if(!m_bFixedShape &&!m_bDBInitiated) {
				m_init_db();
			}
			int ID=m_iNodeID;
			ExitLock();
			return ID;
		}

		// return the attribute record of the shape, loading it from the shape file when not yet loaded
		public gtDbfDataRecord GetAttribute ()
		{
			// The record is fetched from the shape file only once and then kept. The returned
			// record has an added reference that the caller must release.
			if(m_shapeAttribute==null && m_shapeFile!=null) {

				// if we already have loaded the shape file we would not get here
				// we need to query the db for the record
				m_shapeAttribute=m_shapeFile.GetAttributeByID(this.GetShapeID());
			}
			gtDbfDataRecord temp=m_shapeAttribute;

			if(temp!=null)
				temp.AddReference();

			return (m_shapeAttribute);
		}

		public void SetAttribute (gtDbfDataRecord attribute)
		{
		}

		// indicates whether rendering cache is the state of shape as it is
		public bool IsCacheDirty ()
		{
			EnterLock();
			bool val=m_bOutsideNodes;
			ExitLock();
			return val;
		}

		public void SetCacheDirty (bool v)
		{
			EnterLock();
			m_bOutsideNodes = v;
			ExitLock();
		}
		private unsafe void m_init ()
		{
			m_shapeAttribute=null;
			m_shapeFile=null;
		m_bDBInitiated=false;
		m_bIsPartOK=false;
		m_iShapeID=0;
		// Starting at 1 while every cached count starts at 0 makes each cached value stale until
		// it is first computed.
		m_modified_count=1;		// on first interfacing to a recalc function we force a recalc
		m_pPartDBManager=null;
		m_pPartList=null;
		m_bShapeIsPixel=false;
		m_bNewNode=false;
		m_iTotalNodeCount=0;
		m_dNodeCoordX=0.0;
		m_dNodeCoordY=0.0;
		m_dNodeCoordZ=0.0;
		m_dNodeCoordM=0.0;
		m_iCurrentNodeIndex=0;
		m_iCurrentPartIndex=0;
		m_dMinX=0.0;
		m_dMaxX=0.0;
		m_dMinY=0.0;
		m_dMaxY=0.0;
		m_dMinZ=0.0;
		m_dMaxZ=0.0;
		m_dMinM=0.0;
		m_dMaxM=0.0;
		m_iNodeID=0;
		m_iNodeIDCounter=1;
		m_pNodePosition=null;
		m_pTemplatePosition=null;
		m_is_polygon=false;
		m_is_polygon_modified_count=0;
		m_area=0.0;
		m_area_modified_count=0;
		m_distance=0.0;
		m_distance_modified_count=0;
		m_bNodeDirty=false;
		m_bShapeIsEmpty=true;
		m_iNodeCount=0;
		m_bOutsideNodes=false;

		// fixed shapes are generally sent over socjet connections back an forth so for speed these are put in a single block with no fragmentation
		// fixed shapes cannot be edited - they are passed back as a whole
		m_bFixedShape=false;
		m_pFixedDB=null;

		m_pCurrentPart=null;
		m_iFixedPartCount=0;
		m_iFixedNodeCount=0;
		m_part_size=12;
		// The shape record must be at least 36 bytes for the header.
		m_shape_size=40;		// must be at least 36 bytes for header
		}

		// this function should be called whenever the empty function is not called or the CreateShape is not called
		// it should be called prior to entering any lock within the class - if calls couldn't get here fast enough
		// we could permit this as an instantiation command in the parent loop construct.
		private void m_init_db ()
		{
			if(!m_bDBInitiated) {
				m_pPartList=new gtLinkedList();
				gtDBManager pDatabase=new gtDBManager(m_shape_size,
						20, 50, 100);
				m_pPartDBManager=pDatabase;
				m_pPartList.Insert(pDatabase, -1, false);
				m_iCurrentPartIndex=0;
				m_bIsPartOK=true;
				m_bDBInitiated=true;
				m_modified_count++;
			}
		}

		private void m_close ()
		{
			m_iShapeID=0;
		m_bNewNode=false;
		m_iTotalNodeCount=0;
		m_iNodeCount=0;
		m_dNodeCoordX=0.0;
		m_dNodeCoordY=0.0;
		m_dNodeCoordZ=0.0;
		m_dNodeCoordM=0.0;
		m_iCurrentNodeIndex=0;
		m_iCurrentPartIndex=0;
		m_dMinX=0.0;
		m_dMaxX=0.0;
		m_dMinY=0.0;
		m_dMaxY=0.0;
		m_dMinZ=0.0;
		m_dMaxZ=0.0;
		m_dMinM=0.0;
		m_dMaxM=0.0;
		m_iNodeID=0;
		m_iNodeIDCounter=1;
		// Releases are skipped during process shutdown, when the referenced objects may already be
		// finalised. The fields are cleared only when a release was attempted.
		if(m_pNodePosition!=null && !System.Environment.HasShutdownStarted) {
			if(m_pNodePosition.ReleaseObject()==0) {
				gtPosition cleanup=m_pNodePosition;
				if(cleanup!=null) {
					cleanup.DestroyObject();
				}
			}
			m_pNodePosition=null;
		}
		if(m_pTemplatePosition!=null && !System.Environment.HasShutdownStarted) {
			if(m_pTemplatePosition.ReleaseObject()==0) {
				gtPosition cleanup=m_pTemplatePosition;
				if(cleanup!=null) {
					cleanup.DestroyObject();
				}
			}
			m_pTemplatePosition=null;
		}
		if(m_shapeAttribute!=null && !System.Environment.HasShutdownStarted) {
			if(m_shapeAttribute.ReleaseObject()==0) {
				gtDbfDataRecord cleanup=m_shapeAttribute;
				if(cleanup!=null) {
					cleanup.DestroyObject();
				}
			}
			m_shapeAttribute=null;
		}
		m_is_polygon=false;
		m_is_polygon_modified_count=0;
		m_bNodeDirty=false;
		m_bShapeIsEmpty=true;
		}

		/// <summary>
		/// The box is seeded from the current node values after selecting part 0, then widened over
		/// every node of every part. The cursor is restored at the end.
		/// </summary>
		private void m_recalculate_bounding_box (bool boolean, bool boolean1, bool boolean2, bool boolean3)
		{
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			int partIndex=m_iCurrentPartIndex;
			ExitLock();
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			int nodeIndex=m_iCurrentNodeIndex;
			ExitLock();
			if(m_err_num!=0)	m_clear_err0();
			m_set_part_index(0);
			m_dMinX=m_dNodeCoordX;
			m_dMaxX=m_dNodeCoordX;
			m_dMinY=m_dNodeCoordY;
			m_dMaxY=m_dNodeCoordY;
			m_dMinZ=m_dNodeCoordZ;
			m_dMaxZ=m_dNodeCoordZ;
			m_dMinM=m_dNodeCoordM;
			m_dMaxM=m_dNodeCoordM;
			int partCount=GetPartCount();
			for(int part=0; part<partCount; part++) {
				if(m_err_num!=0)	m_clear_err0();
				m_set_part_index(part);
				int count=GetNodeCount();
				for(int node=0; node<count; node++) {
					if(m_err_num!=0)	m_clear_err0();
					m_set_node_index(node);
					if(m_dNodeCoordX<m_dMinX)	m_dMinX=m_dNodeCoordX;
					if(m_dNodeCoordX>m_dMaxX)	m_dMaxX=m_dNodeCoordX;
					if(m_dNodeCoordY<m_dMinY)	m_dMinY=m_dNodeCoordY;
					if(m_dNodeCoordY>m_dMaxY)	m_dMaxY=m_dNodeCoordY;
					if(m_dNodeCoordZ<m_dMinZ)	m_dMinZ=m_dNodeCoordZ;
					if(m_dNodeCoordZ>m_dMaxZ)	m_dMaxZ=m_dNodeCoordZ;
					if(m_dNodeCoordM<m_dMinM)	m_dMinM=m_dNodeCoordM;
					if(m_dNodeCoordM>m_dMaxM)	m_dMaxM=m_dNodeCoordM;
				}
			}
			m_select_part(partIndex);
			m_select_node(nodeIndex);
		}

		// Whether any node of the current part lies on an extreme of the bounding box;
		// the flags indicate which of the extremes (x, y, z, m) are touched.
		private unsafe bool m_check_bounding (bool *value0, bool *value1, bool *value2, bool *value3)
		{
			bool	valuesOutside=false;
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			int		count;
			int	nodeIndex=m_iCurrentNodeIndex;
			ExitLock();
			count=GetNodeCount();
			for(int node=0; node<count; node++) {
				SetNodeIndex(node);
				if(m_dNodeCoordX==m_dMinX || m_dNodeCoordX==m_dMaxX) {
					valuesOutside=true;
					*value0=true;
				}
				if(m_dNodeCoordY==m_dMinY || m_dNodeCoordY==m_dMaxY) {
					valuesOutside=true;
					*value1=true;
				}
				if(m_dNodeCoordZ==m_dMinZ || m_dNodeCoordZ==m_dMaxZ) {
					valuesOutside=true;
					*value2=true;
				}
				if(m_dNodeCoordM==m_dMinM || m_dNodeCoordM==m_dMaxM) {
					valuesOutside=true;
					*value3=true;
				}
			}
			m_select_node(nodeIndex);
			return valuesOutside;
		}

		// throws none
		private void m_set_bounding_box (double Xmin, double Xmax, double Ymin, double Ymax, double Zmin, double Zmax, double Mmin, double Mmax)
		{
			m_dMinX=Xmin;
			m_dMaxX=Xmax;
			m_dMinY=Ymin;
			m_dMaxY=Ymax;
			m_dMinZ=Zmin;
			m_dMaxZ=Zmax;
			m_dMinM=Mmin;
			m_dMaxM=Mmax;
		}

		// throws
		private unsafe void m_get_bounding_box (int startindex, int stopindex, double *xmin, double *xmax, double *ymin, double *ymax, double *zmin, double *zmax, double *mmin, double *mmax)
		{
			int nodeIndex=m_iCurrentNodeIndex;
			SetPartIndex(startindex);
			*xmin=m_dNodeCoordX;
			*xmax=m_dNodeCoordX;
			*ymin=m_dNodeCoordY;
			*ymax=m_dNodeCoordY;
			*zmin=m_dNodeCoordZ;
			*zmax=m_dNodeCoordZ;
			*mmin=m_dNodeCoordM;
			*mmax=m_dNodeCoordM;
			for(int part=startindex; part<=stopindex; part++) {
				SetPartIndex(part);
				int count=GetNodeCount();
				for(int node=0; node<count; node++) {
					SetNodeIndex(node);
					if(m_dNodeCoordX<*xmin)	*xmin=m_dNodeCoordX;
					if(m_dNodeCoordX>*xmax)	*xmax=m_dNodeCoordX;
					if(m_dNodeCoordY<*ymin)	*ymin=m_dNodeCoordY;
					if(m_dNodeCoordY>*ymax)	*ymax=m_dNodeCoordY;
					if(m_dNodeCoordZ<*zmin)	*zmin=m_dNodeCoordZ;
					if(m_dNodeCoordZ>*zmax)	*zmax=m_dNodeCoordZ;
					if(m_dNodeCoordM<*mmin)	*mmin=m_dNodeCoordM;
					if(m_dNodeCoordM>*mmax)	*mmax=m_dNodeCoordM;
				}
			}
			// select back and check
			m_iCurrentNodeIndex=nodeIndex;
			m_select_node(nodeIndex);
		}

		// Whether the resultant node change caused a movement of the node boundingbox
		// this helps us to detect the last modification of the bbox
		private bool m_need_recalc_bounding (ref double nodeValue, ref double currentMinValue, ref double currentMaxValue, double newValue)
		{
			// first node and only node make all values equal
			bool change=false;
			// With a single node in the shape, min, max and value all become the new value, and no
			// rescan is needed.
			if(m_iTotalNodeCount==1) {
				currentMaxValue=newValue;		// be they the same or not
				currentMinValue=newValue;
				nodeValue=newValue;
				return change;
			}

			// Example: with a min of 2 held by this node, moving it from 2 to 5 returns true,
			// because another node may now be the minimum.
			if(nodeValue==currentMinValue && newValue>nodeValue) {
				change=true;
			} else if(nodeValue==currentMaxValue && newValue<nodeValue) {
				change=true;
			}
			if(newValue<currentMinValue)		currentMinValue=newValue;
			else if(newValue>currentMaxValue)	currentMaxValue=newValue;
			nodeValue=newValue;

			return change;
		}

		private void m_copy_state_info (gtShape pSrcShape)
		{
			// Each field is read under its own lock on the source shape. The source can change
			// between reads, so the copy is not one consistent snapshot.
			this. m_bShapeIsPixel=pSrcShape.GetPixelShape();
			pSrcShape.EnterLock();
			if(pSrcShape.m_err_num!=0)	pSrcShape.m_clear_err0();
			int		iNodeCount;
			this. m_dNodeCoordX=pSrcShape.m_dNodeCoordX;
			pSrcShape.ExitLock();
			pSrcShape.EnterLock();
			if(pSrcShape.m_err_num!=0)	pSrcShape.m_clear_err0();
			this. m_dNodeCoordY=pSrcShape.m_dNodeCoordY;
			pSrcShape.ExitLock();
			pSrcShape.EnterLock();
			if(pSrcShape.m_err_num!=0)	pSrcShape.m_clear_err0();
			this. m_dNodeCoordZ=pSrcShape.m_dNodeCoordZ;
			pSrcShape.ExitLock();
			pSrcShape.EnterLock();
			if(pSrcShape.m_err_num!=0)	pSrcShape.m_clear_err0();
			this. m_dNodeCoordM=pSrcShape.m_dNodeCoordM;
			pSrcShape.ExitLock();
			pSrcShape.EnterLock();
			if(pSrcShape.m_err_num!=0)	pSrcShape.m_clear_err0();
			iNodeCount=pSrcShape.m_iTotalNodeCount;
			pSrcShape.ExitLock();
			this. m_iTotalNodeCount=iNodeCount;
			this. m_bDBInitiated=true;
		}

		// marks the shape as modified so that attributes cached against the modification count are recalculated
		private void m_make_dirty ()
		{
			m_modified_count=m_modified_count+1;
		}

		// no reference counting required since the calling class counts the references and provides the destructor
		private bool m_is_same_datum_or_grid (gtPosition pos1, gtPosition pos2)
		{
			bool ok=false;
			if(pos1!=null && pos2!=null) {
				// A grid position and a datum position never match. A null on either side also
				// gives false.
				if(pos1.GetGrid()!=0 && pos2.GetGrid()!=0) {
					ok=pos1.IsSameGrid(pos2);
				} else if(pos1.GetGrid()==0 && pos2.GetGrid()==0) {
					ok=pos1.IsSameDatum(pos2);
				}
			}
			return ok;
		}

		private bool m_is_same_shape_type (gtShape shape)
		{
			if(shape==null)		return false;

			bool ok=false;
			gtPosition pos=shape.GetDatumGridTemplate();

			// Two shapes with no template count as the same type. If only one has a template, they
			// differ.
			if(pos==null) {
				if(m_pTemplatePosition==null) {
					ok=true;
				}
			} else {
				if(m_pTemplatePosition!=null) {
					short this_grid=m_pTemplatePosition.GetGrid();
					short other_grid=pos.GetGrid();
					if(this_grid!=0 && other_grid!=0) {
						ok=m_pTemplatePosition.IsSameGrid(pos);
					} else if(this_grid==0 && other_grid==0) {
						ok=m_pTemplatePosition.IsSameDatum(pos);
					}
				}
			}
			if(pos!=null && !System.Environment.HasShutdownStarted && pos.ReleaseObject()==0) {
				pos.DestroyObject();
			}
			return ok;
		}

		// Checks two segments for a crossing.  The states hold the side (1 or 2) on which the segments
		// last met at a shared end node; they are updated with the sides found at the stop nodes.
		private unsafe bool m_is_intersecting (double x1p1, double y1p1, double x2p1, double y2p1, double x1p2, double y1p2, double x2p2, double y2p2, int *v1_state, int *v2_state)
		{
			// each segment is taken as a line against x, or against y where it is steeper
			bool fIntersects=false;
			int v1_old=*v1_state, v2_old=*v2_state;
			int v1_new=0, v2_new=0;
			bool fP1IsSteep=false;
			bool fP2IsSteep=false;

			double dx1=x2p1-x1p1;
			double dy1=y2p1-y1p1;
			if(dx1==0.0 && dy1==0.0) 	return false;		// o length readpoint vector is an error
			double P1Slope, L1i;
			// Each line is written against the axis it changes most along, so the slope is at most
			// 1 in size and never divides by zero. A 45 degree line takes the steep branch.
			if(System.Math.Abs(dx1)>System.Math.Abs(dy1)) {
				P1Slope=dy1/dx1;
				L1i=y1p1-P1Slope*x1p1;
			} else {
				fP1IsSteep=true;
				P1Slope=dx1/dy1;
				L1i=x1p1-P1Slope*y1p1;
			}
			double dx2=x2p2-x1p2;
			double dy2=y2p2-y1p2;
			if(dx2==0.0 && dy2==0.0) 	return false;		// o length readpoint vector is an error
			double P2Slope, L2i;
			if(System.Math.Abs(dx2)>System.Math.Abs(dy2)) {
				P2Slope=dy2/dx2;
				L2i=y1p2-P2Slope*x1p2;
			} else {
				fP2IsSteep=true;
				P2Slope=dx2/dy2;
				L2i=x1p2-P2Slope*y1p2;
			}

			// Slopes are compared only when both lines use the same axis. Otherwise a shallow and
			// a steep line with equal slope values would be wrongly taken as parallel.
			if(fP1IsSteep==fP2IsSteep && P1Slope==P2Slope) {

				// parallel segments only matter when they lie on the same line
				if(L1i==L2i) {

					// keep the states where one segment ends inside the other
					if(x2p1<((x1p2>x2p2) ? x1p2 : x2p2) && x2p1>((x1p2<x2p2) ? x1p2 : x2p2)) {
						v1_new=v1_old;
						v2_new=v2_old;
					}
					if(x2p2<((x1p1>x2p1) ? x1p1 : x2p1) && x2p2>((x1p1<x2p1) ? x1p1 : x2p1)) {
						v1_new=v1_old;
						v2_new=v2_old;
					}

					// vertical lines take the opposite side of the known state
					if(x2p1==x2p2) {
						if(v1_old==0) {
							if(v2_old!=0) {
								v1_new=( (v2_old==1) ? 2 : 1 );
								v2_new=v2_old;
							}
						} else {
							v1_new=v1_old;
							v2_new=( (v1_old==2) ? 1 : 2 );
						}
					}
				}
			} else {

				// intersection of the lines extended from each segment
				double Xi, Yi;
				if(fP1IsSteep) {
					if(fP2IsSteep) {
						Yi=(L1i-L2i)/(P2Slope-P1Slope);
						Xi=Yi*P1Slope+L1i;
					} else {
						// In this branch the second segment's slope is its x over its y, so the
						// two line equations are solved together and both slopes stay at most 1 in
						// size.
						Yi=(P2Slope*L1i+L2i)/(1.0-P2Slope*P1Slope);
						Xi=Yi*P1Slope+L1i;
					}
				} else if(fP2IsSteep) {
					Yi=(L2i*P1Slope+L1i)/(1.0-P2Slope*P1Slope);
					Xi=Yi*P2Slope+L2i;
				} else {
					Xi=(L1i-L2i)/(P2Slope-P1Slope);
					Yi=Xi*P1Slope+L1i;
				}

				// whether the intersection is one of the end nodes
				bool fP1StopOnP2=(Xi==x2p1 && Yi==y2p1);
				bool fP2StopOnP1=(Xi==x2p2 && Yi==y2p2);
				bool fP1StartOnP2=(Xi==x1p1 && Yi==y1p1);
				bool fP2StartOnP1=(Xi==x1p2 && Yi==y1p2);

				// whether the intersection lies in the bounding block of each segment
				bool fLiesInSegment1=false;
				bool fLiesInSegment2=false;
				if( Xi<=((x1p1>x2p1) ? x1p1 : x2p1)) {
					if( Xi>=((x1p1<x2p1) ? x1p1 : x2p1)) {
						if( Yi<=((y1p1>y2p1) ? y1p1 : y2p1)) {
							if( Yi>=((y1p1<y2p1) ? y1p1 : y2p1)) {
								fLiesInSegment1=true;
							}
						}
					}
				}
				if( Xi<=((x1p2>x2p2) ? x1p2 : x2p2)) {
					if( Xi>=((x1p2<x2p2) ? x1p2 : x2p2)) {
						if( Yi<=((y1p2>y2p2) ? y1p2 : y2p2)) {
							if( Yi>=((y1p2<y2p2) ? y1p2 : y2p2)) {
								fLiesInSegment2=true;
							}
						}
					}
				}

				// at a start node the path crosses if it leaves on the other side to the one it arrived on
				if(fP1StartOnP2) {
					if(fP2StartOnP1) {
						// The sign of this cross product shows which side of the first segment the
						// other segment's far end lies on. 1 and 2 name the two sides.
						double side=(y2p2-y1p1)*dx1-(x2p2-x1p1)*dy1;
						int v1_side=( (side>0.0) ? 2 : 1 );
						int v2_side=( (side>0.0) ? 1 : 2 );
						if(v1_old!=0 && v2_old!=0 && v1_side!=v1_old && v2_side!=v2_old) {
							fIntersects=true;
						}
					} else if(fLiesInSegment2) {
						int v1_side=( ((y2p1-y1p2)*dx2-(x2p1-x1p2)*dy2>0.0) ? 1 : 2 );
						if(v1_old!=0) {
							fIntersects=(v1_side!=v1_old);
						}
					}
				} else if(fP2StartOnP1 && fLiesInSegment1) {
					int v2_side=( ((y2p2-y1p1)*dx1-(x2p2-x1p1)*dy1>0.0) ? 1 : 2 );
					if(v2_old!=0) {
						fIntersects=(v2_side!=v2_old);
					}
				}

				// at a stop node record the side for the next segments
				if(fP1StopOnP2) {
					if(fP2StopOnP1) {
						double side=(y1p2-y1p1)*dx1-(x1p2-x1p1)*dy1;
						v2_new=( (side>0.0) ? 1 : 2 );
						v1_new=( (side>0.0) ? 2 : 1 );
					} else if(fLiesInSegment2) {
						v1_new=( ((y1p1-y1p2)*dx2-(x1p1-x1p2)*dy2>0.0) ? 1 : 2 );
					}
				} else if(fP2StopOnP1 && fLiesInSegment1) {
					v2_new=( ((y1p2-y1p1)*dx1-(x1p2-x1p1)*dy1>0.0) ? 1 : 2 );
				}

				// a crossing away from all end nodes
				if(fLiesInSegment1 && fLiesInSegment2 && !fP1StopOnP2 && !fP2StopOnP1 && !fP1StartOnP2 && !fP2StartOnP1) {
					fIntersects=true;
				}
			}

			*v1_state=v1_new;
			*v2_state=v2_new;
			return fIntersects;
		}

		private unsafe bool m_intersection (double x1p1, double y1p1, double x2p1, double y2p1, double x1p2, double y1p2, double x2p2, double y2p2, double *x, double *y)
		{
			bool	bContains=false;
			return bContains;
		}

		private bool m_are_shapes_intersecting (gtShape shape1, gtShape shape2)
		{
			int partIndex1;
			int partIndex2;
			if(shape1!=null && shape2!=null) {
				bool ok;
				int partCount1=shape1.GetPartCount();
				int partCount2=shape2.GetPartCount();
				ok=false;

				// avoid reference to parts that are no longer needed since the condition is already satisfied
				for(partIndex1=0; partIndex1<partCount1; partIndex1++) {
					partIndex2=0;
					if(!ok) {
						for(; partIndex2<partCount2; partIndex2++) {
							ok=m_are_parts_intersecting(shape1, shape2, partIndex1, partIndex2);
							if(ok) {
								break;
							}
						}
					}
					if(ok) {
						break;
					}
				}
				return ok;
			}
			return false;
		}

		// The distance to a vector is given by calculating the normal from the vector which passes through the node
		// then checking for a projection with an intersection power on the vector, that is the vector vertex x and y
		// realtive to the node is greater than the x and y calculated for the element at the intersection.
		// if this not the node is beyond a vertex then we have to use the pythagoras distance to the vertex
		private double m_distance_node_to_vector (double xn, double yn, double x1v, double y1v, double x2v, double y2v)
		{
			double trueDistance;
			double y, x, dx=x2v-x1v, dy=y2v-y1v;

			// form segments (parts of the normal) from the node to the two vertices
			double x2p=x1v-xn, y2p=y1v-yn;
			double node_to_sv1_distance=System.Math.Sqrt(y2p*y2p+x2p*x2p);
			double x2d=x2v-xn, y2d=y2v-yn;
			double node_to_sv2_distance=System.Math.Sqrt(y2d*y2d+x2d*x2d);
			// A zero-length segment is a point, so the distance to its first vertex is returned.
			if(dx==0.0 && dy==0.0)		return node_to_sv1_distance;	// its a pixel!

			// depending on the x or y vector choose the x or y normal for the projection
			double abx,aby;
			if(dx<0.0) {
				abx=-dx;
			} else {
				abx=dx;
			}
			if(dy<0)
				aby=-dy;
			else
				aby=dy;
			double m, slope;
			if(abx>aby) {
				m=dy/dx;
				// This is the residual of the node against the line equation. Dividing by the
				// square root of m*m+1 below turns it into the perpendicular distance.
				slope=y1v-m*x1v+(m*xn-yn);
			} else {
				m=dx/dy;
				slope=x1v-m*y1v+(m*yn-xn);
			}

			// calculate the remaining normal and the distance from the vector
			double intersectLength;
			if(slope<0.0) {
				intersectLength=-slope;
			} else {
				intersectLength=slope;
			}
			double slopeLength=intersectLength/(System.Math.Sqrt(m*m+1.0));

			// check for existence of an intersection
			double thickness=node_to_sv1_distance*node_to_sv1_distance-node_to_sv2_distance*node_to_sv2_distance;
			if(thickness<0.0) {
				y=-thickness;
			} else {
				y=thickness;
			}
			// The difference of the squared end distances exceeds the squared length only when the
			// foot of the perpendicular falls outside the segment. The nearest vertex is used
			// then.
			if(y>dy*dy+dx*dx) {					// always reports when passing over the cord is measured between vertices
				if(node_to_sv1_distance<node_to_sv2_distance)
					x=node_to_sv1_distance;
				else
					x=node_to_sv2_distance;
				trueDistance=x;
			} else {
				trueDistance=slopeLength;
			}
			return trueDistance;
		}

		// returns a positive area for a clockwise part and a negative area for an anti clockwise part
		// score is summed for each contribution of trapezium bounded by the line to the x axis
		private double m_part_area ()
		{
			int		count=GetNodeCount();
			if(m_err_num!=0)	m_clear_err0();
			// Index -1 selects the last node, so index0 is the last index and index0-1 is the node
			// before the repeated closing node.
			m_set_node_index(-1);
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			int index0=m_iCurrentNodeIndex;
			ExitLock();
			if(m_err_num!=0)	m_clear_err0();
			m_set_node_index(index0-1);
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			double rvOldX=m_dNodeCoordX;
			ExitLock();
			double p=rvOldX;
			if(m_err_num!=0)	m_clear_err0();
			m_set_node_index(0);
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			double ov=m_dNodeCoordX;
			ExitLock();
			double o=ov;
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			double oldX=m_dNodeCoordY;
			ExitLock();
			double n=oldX;
			double area=0.0;
			for(int i=0; i<count-1; i++) {
				if(m_err_num!=0)	m_clear_err0();
				int index1=i+1;
				m_set_node_index(index1);
				double rvNewX;
				EnterLock();
				if(m_err_num!=0)	m_clear_err0();
				rvNewX=m_dNodeCoordX;
				ExitLock();
				EnterLock();
				if(m_err_num!=0)	m_clear_err0();
				double newY=m_dNodeCoordY;
				ExitLock();
				// Each node adds its y multiplied by the x difference between its neighbours, the
				// shoelace sum in trapezium form. Halving the total gives the area.
				area+=((rvNewX-p)*n);
				n=newY;
				p=o;
				o=rvNewX;
			}

			return((area)*0.5);
		}

		// Checks if the last node in the current part is equal to its first node
		private bool m_is_part_closed ()
		{
			if(m_err_num!=0)	m_clear_err0();
			m_set_node_index(0);
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			double x=m_dNodeCoordX;
			ExitLock();
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			double y=m_dNodeCoordY;
			ExitLock();
			if(m_err_num!=0)	m_clear_err0();
			m_set_node_index(-1);
			EnterLock();
			if(m_err_num!=0)	m_clear_err0();
			double new_x=m_dNodeCoordX;
			ExitLock();
			if(new_x==x) {
				double new_y;
				EnterLock();
				if(m_err_num!=0)	m_clear_err0();
				new_y=m_dNodeCoordY;
				ExitLock();
				if(new_y==y) {
					return true;
				}
			}
			return false;
		}
	}
}
