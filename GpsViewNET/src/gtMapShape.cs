/*
 * Wraps a gtShape as a drawable map object. It keeps the shape, a shared node template and a list
 * of per-node draw objects keyed by node ID. Before hit tests or dirty checks it compares the
 * shape's modification count and the current offsets with cached copies, and recomputes the
 * shape's dimensions only on a change, with the shape locked. SetSize allocates unmanaged buffers
 * for points, per-part vertex counts and per-part areas, which the next SetSize or Close frees.
 * Positions given to SetPosition are first converted to the map's grid or datum.
 */
using System;
using System.Linq;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
    using _PVOID = IntPtr;
    using _HANDLE = Int32;
    using LONG = Int32;
    using BOOL = Int32;
    using UINT = UInt32;
    using INT_PTR = Int32;

    internal partial class gtMapShape : gtDrawObject
    {
        /// <summary>
        /// Holds gtMessage entries whose parameter is a per-node draw object, looked up by node ID
        /// or handle.
        /// </summary>
        private gtLinkedList m_pNodeObjectList;
        private gtShape m_pGtShape;
        /// <summary>
        /// Drawn at any node that has no object of its own; when it is null, such nodes are
        /// skipped.
        /// </summary>
        private gtDrawObject m_pNodeTemplate;

        /// <summary>
        /// Cached copy compared in m_is_modified, together with the offsets, to decide whether the
        /// dimensions need recomputing.
        /// </summary>
        private int m_iModifiedCount;
        /// <summary>
        /// The shape's saved cursor; a node index of -1 marks a shape with no nodes.
        /// </summary>
        private int m_iOriginalPartIndex;
        private int m_iOriginalNodeIndex;

        [MarshalAs(UnmanagedType.U1)]
        private bool m_bIsWinCE;


        [MarshalAs(UnmanagedType.U1)]
        private bool m_bNodeObjectUsed;
        [MarshalAs(UnmanagedType.U1)]
        private bool m_bSameProjection;
        [MarshalAs(UnmanagedType.U1)]
        private bool m_bInit;

        private int m_iOffsetX;
        private int m_iOffsetY;

        /// <summary>
        /// Points to the same memory as m_pPoints, read as points; it is never freed separately.
        /// </summary>
        private unsafe tagPOINT* m_pPointList;

        private unsafe uint* m_pVerticesNumber;	// Vertices number by part
        
        private unsafe uint* m_pArea;			// Area by part

        private unsafe sbyte* m_pPoints;

        [MarshalAs(UnmanagedType.I4)]
        private Int32 m_iMaxParts;
        [MarshalAs(UnmanagedType.I4)]
        private Int32 m_iMaxNodes;
        [MarshalAs(UnmanagedType.U1)]
        private bool m_bIsMapShapeFile;

        public gtMapShape(gtShape pGtShape,[MarshalAs(UnmanagedType.U1)] bool isMapShapeFile) :base(6)
        {
            bool _init_success = false;
            try
            {
                // Any exception from m_init makes the finally block call DestroyDrawObject.
                m_init(pGtShape, isMapShapeFile);

                _init_success = true;
            }
            finally
            {
                if (!_init_success)
                    DestroyDrawObject();
            }
        }

        public gtShape GetShape()
        {
            if (m_err_num != 0)
                m_clear_err0();
            // The shape is returned with an added reference that the caller must release.
            var result = m_pGtShape; if (result != null) result.AddReference();  return m_pGtShape;
        }

        public gtDrawObject GetNodeTemplate()
        {
            if (m_err_num != 0)
                m_clear_err0();
            var result=m_pNodeTemplate; if (result != null) result.AddReference(); return m_pNodeTemplate;
        }

        public gtPen GetBorder()
        {
            if (m_err_num != 0)
                m_clear_err0();
            // Border and background are the pen and brush of the base draw object; setting either
            // one marks the object dirty so it is redrawn.
            return GetPen();
        }

        public void	SetBorder(gtPen v)
        {
            if (m_err_num != 0)
                m_clear_err0();
            SetPen(v);
            SetDirty(true);
        }

        public gtBrush GetBackground()
        {
            if (m_err_num != 0)
                m_clear_err0();
            return GetBrush();
        }

        public void SetBackground(gtBrush v)
        {
            if (m_err_num != 0)
                m_clear_err0();
            SetBrush(v);
            SetDirty(true);
        }

        public gtDrawObject GetNodeObject(int Index)
        {
            if (m_err_num != 0)
                m_clear_err0();

            // Returns null for an empty list or an unknown handle. The message found is released,
            // while its parameter is returned as is.
            if (m_pNodeObjectList.Count() == 0)
                return null;
            // getting node object

            gtMessage pMessage = (gtMessage)m_pNodeObjectList.GetByHandle(Index);

            if (pMessage == null)
                return null;

            gtObject pParam = pMessage.GetParam();

            if (!System.Environment.HasShutdownStarted)
            if (pMessage.ReleaseObject() == 0)
                pMessage.DestroyMessage();

            return (gtDrawObject)pParam;
        }

        public override void MapRescaled()
        {
            if (m_err_num != 0)
                m_clear_err0();

            // The shape is locked while its dimensions are rebuilt, so it cannot change
            // mid-calculation; this path always recomputes.
            m_pGtShape.LockObject();
            m_calc_mapshape_dimension();
            m_pGtShape.UnlockObject();
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public override bool Overlaps(gtDrawObject draw_object)
        {
            if (m_err_num != 0)
                m_clear_err0();

            m_pGtShape.LockObject();
            // Dimensions are recomputed only when m_is_modified sees a change. The base test then
            // runs only if no error was recorded; otherwise the result is false.
            if (m_is_modified())
                m_calc_mapshape_dimension();
            m_pGtShape.UnlockObject();

            bool result = false;

            if (GetErrNum() == 0)
                result = base.Overlaps(draw_object);

            return result;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public override bool OverlapsSegWin(gtWindow seg_win)
        {
            if (m_err_num != 0)
                m_clear_err0();

            m_pGtShape.LockObject();
            if (m_is_modified())
                m_calc_mapshape_dimension();
            m_pGtShape.UnlockObject();

            bool result = false;

            if (GetErrNum() == 0)
                result = base.OverlapsSegWin(seg_win);

            return result;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public override bool GetDirty()
        {
            if (m_err_num != 0)
                m_clear_err0();

            m_pGtShape.LockObject();
            // Same check as in Overlaps, so a change seen by m_is_modified sets the dirty flag
            // before the base value is read.
            if (m_is_modified())
                m_calc_mapshape_dimension();
            m_pGtShape.UnlockObject();

            return base.GetDirty();
        }

        public override void SetPosition(gtPosition a)
        {
            if (m_err_num != 0)
                m_clear_err0();

            // Nothing happens without a map. With a map, the shape's position template and pixel
            // flag go to m_check_state, and if that check fails the new position is dropped.
            if (m_map != null)
            {
                m_pGtShape.LockObject();
                gtPosition pShapePosition = m_pGtShape.GetDatumGridTemplate();
                bool pixel_shape = m_pGtShape.GetPixelShape();
                if (!m_check_state(pShapePosition, a, pixel_shape))
                {
                    if (pShapePosition != null)
                    if (!System.Environment.HasShutdownStarted)
                    if (pShapePosition.ReleaseObject() == 0)
                        pShapePosition.DestroyPosition();

                    m_pGtShape.UnlockObject();
                }
                else
                {
                    // The shape is unlocked as soon as its template has been read, before the map
                    // conversion starts.
                    m_pGtShape.UnlockObject();
                    if (pShapePosition != null)
                    if (!System.Environment.HasShutdownStarted)
                    if (pShapePosition.ReleaseObject() == 0)
                        pShapePosition.DestroyPosition();
                    // A null position is passed straight to the base object, the same call
                    // m_draw_object uses to clear a position.
                    if (a == null)
                    {
                        base.SetPosition(a);
                        return;
                    }

                    // making position the same as in template
                    gtPosition pMapPosition = m_map.GetDatumGridTemplate();
                    // If the map has a non-zero grid, the position adopts that grid; otherwise
                    // only the datum is matched. Example: a map whose grid is 0 leads to
                    // MakeSameDatum.
                    if (pMapPosition.GetGrid() != 0)
                        a.MakeSameGrid(pMapPosition);
                    else
                        a.MakeSameDatum(pMapPosition);

                    base.SetPosition(a);

                    if (pMapPosition != null)
                    if (!System.Environment.HasShutdownStarted)
                    if (pMapPosition.ReleaseObject() == 0)
                        pMapPosition.DestroyPosition();
                }
            }
        }

        public void SetShape(gtShape pShape)
        {
            if (m_err_num != 0)
                m_clear_err0();

            // The new shape is referenced before the old one is released, so setting the current
            // shape again does not destroy it.
            if (pShape != null)
                pShape.AddReference();

            if (m_pGtShape != null)
            if (!System.Environment.HasShutdownStarted)
            {
                if (m_pGtShape.ReleaseObject() == 0)
                {
                    if (m_pGtShape != null) m_pGtShape.DestroyShape();
                }
                m_pGtShape = null;
            }

            m_pGtShape = pShape;
        }

        public unsafe void SetSize(int node_count,int part_count)
        {
            void* pVoid;

            uint size1; //DWORD size1
            // Each part needs four bytes. Part counts above 1073741823 would overflow the shift,
            // so the size is pinned to 0xFFFFFFFF instead. Example: 3 parts give 12 bytes each for
            // vertex counts and areas.
            if (part_count <= 1073741823) size1 = (uint)(part_count << 2); else size1 = 0xFFFFFFFF;
            // Each node needs eight bytes, the size of a tagPOINT with two 32-bit coordinates, so
            // 100 nodes need 800 bytes.
            uint size4 = (uint)(node_count << 3);

            uint size2; if (part_count <= 1073741823) size2 = (uint)(part_count << 2); else size2 = 0xFFFFFFFF;

            // The old buffers are freed before new ones are made, so calling SetSize again
            // replaces them. m_pPointList only aliases m_pPoints and is simply cleared.
            if (m_pPoints!=null) { Marshal.FreeHGlobal((IntPtr)m_pPoints); m_pPoints = null; }
            if (m_pVerticesNumber!=null) { Marshal.FreeHGlobal((IntPtr)m_pVerticesNumber); m_pVerticesNumber = null; }
            if (m_pArea!=null) { Marshal.FreeHGlobal((IntPtr)m_pArea); m_pArea = null; }

            m_pPointList = null;

            // A count of zero or less leaves the matching buffers null.
            if (node_count > 0)
            {
                pVoid = Marshal.AllocHGlobal(new IntPtr((long)size4)).ToPointer();
                m_pPoints = (sbyte*)pVoid;
                m_pPointList = (tagPOINT*)pVoid;
            }

            if (part_count > 0)
            {
                m_pVerticesNumber = (uint*)Marshal.AllocHGlobal(new IntPtr((long)size1)).ToPointer();
                m_pArea = (uint*)Marshal.AllocHGlobal(new IntPtr((long)size2)).ToPointer();
            }

            // The requested counts are kept even when they are zero.
            m_iMaxParts = part_count;
            m_iMaxNodes = node_count;
        }

        public unsafe override void Close()
        {
            // Frees the same buffers as SetSize and resets the counts. Each pointer is nulled
            // after freeing, so a second call frees nothing.
            if (m_pPoints != null) { Marshal.FreeHGlobal((IntPtr)m_pPoints); m_pPoints = null; }
            if (m_pVerticesNumber != null) { Marshal.FreeHGlobal((IntPtr)m_pVerticesNumber); m_pVerticesNumber = null; }
            if (m_pArea != null) { Marshal.FreeHGlobal((IntPtr)m_pArea); m_pArea = null; }

            m_iMaxParts = 0;
            m_iMaxNodes = 0;
        }

        private void m_save_shape_state()
        {
            m_iOriginalPartIndex = m_pGtShape.GetPartIndex();

            // A shape without nodes has no node index to save, so -1 is stored, and
            // m_restore_shape_state then restores only the part index.
            if (m_pGtShape.GetNodeCount() == 0)
                m_iOriginalNodeIndex = -1;
            else
                m_iOriginalNodeIndex = m_pGtShape.GetNodeIndex();
        }

        private void m_restore_shape_state()
        {
            m_pGtShape.SetPartIndex(m_iOriginalPartIndex);
            if (m_iOriginalNodeIndex != -1)
                m_pGtShape.SetNodeIndex(m_iOriginalNodeIndex);
        }

        private void m_draw_object(gtDrawHandle draw_handle,
                                    gtWindow seg_win,
			                        int x,int y,
                                    gtThreadDrawing thread)
        {
            // Returns early, drawing nothing, when neither a per-node object nor a template
            // exists.
            gtDrawObject pDrawObject = m_node_object();
            if (pDrawObject == null)
                return;

            // The object is moved to the node, drawn, and then has its position reset to null so
            // it does not keep this node's point.
            pDrawObject.SetPoint(x, y);
            pDrawObject.Draw(draw_handle, seg_win, thread);
            pDrawObject.SetPosition(null);

            if (pDrawObject != null)
            if (!System.Environment.HasShutdownStarted)
            if (pDrawObject.ReleaseObject() == 0)
                pDrawObject.DestroyDrawObject();
        }

        /// <summary>
        /// The object drawn at the current node, with a reference for the caller: the per-node
        /// object when one is registered for its ID, otherwise the shared template; null with
        /// neither.
        /// </summary>
        private gtDrawObject m_node_object()
        {
            gtDrawObject pDrawObject = null;

            if (m_bNodeObjectUsed)
            {
                // This lookup happens only when per-node objects are in use; the ID of the shape's
                // current node serves as the list handle.
                int iID = m_pGtShape.GetNodeID();
                gtMessage pMessage = (gtMessage)m_pNodeObjectList.GetByHandle(iID);

                if (pMessage != null)
                {
                    pDrawObject = (gtDrawObject)pMessage.GetParam();
                    if (!System.Environment.HasShutdownStarted)
                    if (pMessage.ReleaseObject() == 0)
                        pMessage.DestroyMessage();
                }
            }

            if (pDrawObject == null)
            {
                if (m_pNodeTemplate == null)
                    return null;

                // The extra reference balances the caller's release, so the template survives
                // its use.
                m_pNodeTemplate.AddReference();
                pDrawObject = m_pNodeTemplate;
            }
            return pDrawObject;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        private bool m_is_modified()
        {
            // Example: the cached count is 4 and the offsets are (0, 0). After a shape edit the
            // count reads 5, so the caches update, the object turns dirty and true is returned; a
            // second call with nothing new returns false.
            int iModCount = m_pGtShape.GetModifiedCount();
            int iOffsetX = GetOffsetX();
            int iOffsetY = GetOffsetY();

            if (m_iModifiedCount == iModCount &&
                m_iOffsetX == iOffsetX && m_iOffsetY == iOffsetY)
                return false;

            m_iModifiedCount = iModCount;
            m_iOffsetX = iOffsetX;
            m_iOffsetY = iOffsetY;
            SetDirty(true);     // needed for line width

            return true;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        private bool m_is_shape_state_changed()
        {
            // Unlike m_is_modified, this check ignores the offsets and leaves the dirty flag
            // alone. It still updates the cache, so the two checks share one counter.
            int iModifiedCount = m_pGtShape.GetModifiedCount();

            if (m_iModifiedCount == iModifiedCount)
                return false;

            m_iModifiedCount = iModifiedCount;
            return true;
        }

        private unsafe void m_init(gtShape pGtShape, [MarshalAs(UnmanagedType.U1)] bool IsMapShapeFile)
        {
            m_pNodeObjectList = new gtLinkedList();
            m_pNodeTemplate = null;
            m_iModifiedCount = 0;
            m_pGtShape = null;

            // The shape gains a reference that this object owns until SetShape replaces it.
            if (pGtShape != null)
                pGtShape.AddReference();

            if(m_pGtShape != null)
            if(!System.Environment.HasShutdownStarted)
            {
                if(m_pGtShape.ReleaseObject()==0)
                {
                    { if (m_pGtShape != null) m_pGtShape.DestroyShape(); }
                }
                m_pGtShape = null;
            }

            m_pGtShape = pGtShape;

            m_iOriginalPartIndex = 0;
            m_iOriginalNodeIndex = 0;
            m_bNodeObjectUsed = false;
            m_bSameProjection = false;

            m_iOffsetX = 0;
            m_iOffsetY = 0;

            m_bIsWinCE = false;
            gtSysInfo pSysInfo = new gtSysInfo();

            // A platform code of 3 sets m_bIsWinCE; the gtSysInfo instance is created and released
            // around this static call.
            int iPlatform = gtSysInfo.OSPlatform();
            if (iPlatform == 3)
                m_bIsWinCE = true;

            if (pSysInfo != null)
            if (!System.Environment.HasShutdownStarted)
            if (pSysInfo.ReleaseObject() == 0)
            { if (pSysInfo != null) pSysInfo.DestroySysInfo(); }

            m_bInit = false;

            m_pPointList = null;
            m_pVerticesNumber = null;
            m_pArea = null;
            m_pPoints = null;
            m_iMaxParts = 0;
            m_iMaxNodes = 0;

            m_bIsMapShapeFile = IsMapShapeFile;

            // Marks this draw object as custom in the base class.
            SetCustomObject(true);
        }




        [return: MarshalAs(UnmanagedType.U1)]
        private unsafe bool m_isClockwise(DPOINT *pArray, int iCount)
        {
            int counter = 0;

            int i;
            for (i = 0; i < iCount; i++)
            {
                // For each vertex, T1 is P[i], T3 is the next point and T4 the one after, wrapping
                // modulo iCount. The 16-byte stride is one DPOINT of two doubles.
                int i1 = (i + 2 - 1) % iCount;
                int i2 = (i + 2) % iCount;

                DPOINT* T1 = (DPOINT*)((nint)pArray + i * 16);                    //P[i];
                DPOINT* T3 = (DPOINT*)((nint)pArray + i1 * 16);                   // same as T1 -> *(pArray + i1);
                DPOINT* T4 = (DPOINT*)((nint)pArray + i2 * 16);                   // same as T1 -> *(pArray + i2);

                // This is the cross product of (T3 − T1) and (T4 − T3): positive for a left turn,
                // negative for a right turn, and zero for collinear points.
                double val = (T4->Y - T3->Y) * (T3->X - T1->X) - (T3->Y - T1->Y) * (T4->X - T3->X);

                if (val < 0)
                    counter = counter - 1;
                else if (val > 0)
                    counter = counter + 1;
            }

            // More left turns than right turns gives false; equal counts, including an empty
            // array, give true. Example: the square (0,0), (1,0), (1,1), (0,1) turns left four
            // times, so the counter reaches 4 and the result is false.
            if (counter > 0) return false;

            return true;
        }

        public void DestroyMapShape()
        {
            // Suppresses later finalization and runs Finalize now.
            GC.SuppressFinalize(this);
            Finalize();
            return;
        }
    }
}
