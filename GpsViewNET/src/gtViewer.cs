using System;
using System.Collections;
using System.Threading;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
    /**<summary>
      The gtViewer control is the central part of the application.  An
      instance of gtViewer manages gtMapLib, gtMap, gtDrawObjects, a WinForms
      viewport, a drawing thread, and an offscreen bitmap.
      </summary>
     */
    partial class gtViewer : gtDrawObject
    {
        // Private Members
        gtMapLib m_maplib;
        gtDrawHandle m_draw_handle;
        gtLayers m_layers;
        bool m_update_needed;
        bool m_bAborted;
        ///<summary> Lock for drawing</summary>
        gtCriticalSection m_drawLock;
        gtCriticalSection m_dirtyLock;
        ///<summary> Lock for selecting/deselecting layers</summary>
        gtCriticalSection m_layerLock;
        bool m_bitmap_dirty; //True if bitmap needs to be assembled
        bool m_position_dirty; //True if position needs to be moved
        double m_rotation;
        double m_zoom;
        double m_dQueuedRotation;
        double m_dQueuedZoom;
        gtPosition m_pQueuedPosition;
        int m_iQueuedOffsetX;
        int m_iQueuedOffsetY;
        int m_custom_data;
        gtString m_name;
        gtWindow m_last_seg; //The last segment win used for bitmap assembly
        gtLabel m_error_label;
        int m_iModifications;
        int m_iLastAskedModifications;
        gtDrawHandle m_draw_handleLayer = null;

        gtEvent m_eventSynchronized;

        gtThreadDrawing m_thread;

        /// <summary>
        /// If any field setup throws, the finally block destroys the base object, so a half-built
        /// viewer is not left holding resources.
        /// </summary>
        public gtViewer():base(0)
        {
            bool bSuccess = false;

            try
            {
                m_maplib = null;
                m_draw_handle = null;
                m_layers = null;
                m_update_needed = false;
                m_bitmap_dirty = false;
                m_position_dirty = false;
                m_custom_data = 0;
                m_name = null;
                m_last_seg = null;
                m_error_label = null;
                m_drawLock = new gtCriticalSection();
                m_layerLock = new gtCriticalSection();
                m_dirtyLock = new gtCriticalSection();
                m_eventSynchronized = new gtEvent();
                m_thread = new gtThreadDrawing(this);
                m_iModifications = 0;
                m_iLastAskedModifications = 0;
                m_draw_handleLayer = null;
                m_pQueuedPosition = null;
                m_dQueuedZoom = 1.0;
                m_dQueuedRotation = 0.0;
                m_iQueuedOffsetX = 0;
                m_iQueuedOffsetY = 0;
                bSuccess = true;
            }
            finally
            {
                if (!bSuccess)
                {
                    base.Destroy();
                }
            }//finally
    
        }

        /**<summary>
          Open is used to open a set of MapObjects.
          Previously open and active MapObjects are closed. 
          </summary>
          <param name="file_path">The "fully qualified filename"</param>
         */
        public void Open(gtString file_path, gtString strKey)
        {
            if (m_err_num != 0)
                m_clear_err0();
            // Open replaces everything. Close stops the drawing thread before any object is
            // released. The thread is then restarted for the new content.
            Close();
            m_thread.SetViewer(this);
            m_thread.Restart();
            // Counts the reopen as a change, so IsDirty and GetDirty report a redraw even before a
            // map loads.
            m_iModifications++;
            m_maplib = new gtMapLib();
            m_layers = new gtLayers(m_thread);
            m_dirtyLock.Lock();
            m_bitmap_dirty = true;
            m_dirtyLock.Unlock();

            if (file_path != null)
            {
                // false here means replace rather than add, unlike Merge, which passes true.
                m_maplib.Open(file_path, false, strKey);
                if (m_copy_err(m_maplib) == 0)
                {
                    // Only the first map in the library becomes the viewed map.
                    gtMap pMap = m_maplib.GetMapByIndex(1);
                    m_map = pMap;
                    if (pMap != null)
                    {
                        pMap.SetScaled(true);
                    }
                }
            }
        }

        public void Open(gtString file_path)
        {
            Open(file_path, null);
        }

        /**<summary>
          Merge is used to open a set of additional MapObjects to add to a
          visible Topology.  The map file should contain the same datum,
          projection, grid, and custom datum settings.  Other
          previously open and active MapObjects are unaffected. Active
          is the currently active one if there are two or more in the same area, 
          the only one drawn and the only one selectable.
        </summary>
          <param name="file_path">The "fully qualified filename"</param>
         */

        public void Merge(gtString file_path, gtString strKey)
        {
            if (m_err_num != 0)
                m_clear_err0();
            if (m_maplib == null)
                m_maplib = new gtMapLib();
            if (m_layers == null)
                m_layers = new gtLayers(m_thread);
            if (file_path != null)
            {
                m_maplib.Open(file_path, true, strKey);
                if (m_copy_err(m_maplib) == 0)
                {
                    // A merge changes the viewed map only when none is set. Later merges add data
                    // without changing the view and without marking it dirty.
                    if (m_map == null)
                    {
                        gtMap pMap = m_maplib.GetMapByIndex(1);
                        m_map = pMap;
                        if (pMap != null)
                        {
                            pMap.SetScaled(true);
                        }
                        m_iModifications++;
                        m_setBitmapDirty(true);
                    }
                }
            }

        }

        public void Merge(gtString file_path)
        {
            Merge(file_path, null);
        }
        /** <summary>
          Close is used to close everything in this gtViewer, gtLayers,
          in all Layers, and all MapLib and all maps in the MapLib object.
          </summary> 
          */
        public override void Close()
        {
            if (m_err_num != 0)
                m_clear_err0();

            gtDrawObject pTemp;
            gtPosition pPosition;
            gtLabel pLabel;
            gtLayers pldLayers;
            gtMapLib pldMaplib;
            gtMap pldMap;
            gtLayers pldLayer;

            gtThreadDrawing pdThread = m_thread;
            //For a clean close, guarantee that another thread
            //is not currently drawing.  
            if (pdThread != null)
                pdThread.Close();

            pldLayer = m_layers;
            if (pldLayer != null)
            {
                pTemp = pldLayer.GetLastObject();
                if (pTemp != null)
                {
                    do
                    {
                        pTemp.Close();
                        // During process shutdown the objects are only unlinked, not released.
                        // Their release may already be running in finalizers.
                        if (pTemp != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                        {
                            if (pTemp.ReleaseObject() == 0)
                                pTemp.Destroy();
                        }
                        // Objects are closed from last to first, the reverse of drawing order.
                        pTemp = m_layers.GetPrevObject();
                    } while (pTemp != null);
                }
            }
            if (m_map != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
            {
                if (m_map.ReleaseObject() == 0)
                {
                    pldMap = m_map;
                    if (pldMap != null)
                        pldMap.Destroy();
                }
                m_map = null;
            }
            if (m_maplib != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
            {
                if (m_maplib.ReleaseObject() == 0)
                {
                    pldMaplib = m_maplib;
                    if (pldMaplib != null)
                        pldMaplib.Destroy();
                }
                m_maplib = null;
            }
            if (m_layers != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
            {
                if (m_layers.ReleaseObject() == 0)
                {
                    pldLayers = m_layers;
                    if (pldLayers != null)
                        pldLayers.Destroy();
                }
                m_layers = null;
            }
            if (m_error_label != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
            {
                if (m_error_label.ReleaseObject() == 0)
                {
                    pLabel = m_error_label;
                    if (pLabel != null)
                        pLabel.Destroy();
                }
                m_error_label = null;
            }
            if (m_pQueuedPosition != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
            {
                if (m_pQueuedPosition.ReleaseObject() == 0)
                {
                    pPosition = m_pQueuedPosition;
                    if (pPosition != null)
                        pPosition.Destroy();
                }
                m_pQueuedPosition = null;
            }

            // Queued view values go back to their defaults, so getters on a closed viewer report
            // no zoom change, no rotation and no offset.
            m_dQueuedZoom = 1.0;
            m_dQueuedRotation = 0.0;
            m_iQueuedOffsetX = 0;
            m_iQueuedOffsetY = 0;
        }//end Close

        /**<summary>
          NewLine is the factory method for creation of gtLines.
          </summary>
         */
        public gtLine NewLine()
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtLine pLine = null;
            if (m_layers != null)
            {
                pLine = new gtLine();
                m_iModifications++;
                // Without layers, which Open or Merge create, no line is made and null is
                // returned.
                m_layers.InsertObjectInActiveLayer(pLine); //Pass reference to the gtLine
                // The line gets the current map. It is null if no map is loaded yet.
                pLine.SetMap(m_map);
            }
            return pLine;


        }
        /**<summary>
          Delete is used to delete a gtDrawObject, gtLine, and any of
          the "user level" objects
          </summary>
          <param name="a">2nd the gtDrawObject</param>
         */
        public void Delete(gtDrawObject a)
        {
            if (m_err_num != 0)
                m_clear_err0();
            // Deleting is ignored until a map is loaded.
            if (a != null && m_map != null)
            {
                m_dirtyLock.Lock();
                bool bDirty = m_bitmap_dirty;
                m_dirtyLock.Unlock();

                // If the bitmap is already dirty, no overlap test is needed. Otherwise the
                // background is rebuilt only when the deleted object was inside the current view.
                if (!bDirty)
                {
                    // get current view
                    gtWindow win0 = GetSegWin();

                    bool bDrawn = a.OverlapsSegWin(win0);
                    m_setBitmapDirty(bDrawn);

                    // drop the reference
                    if (win0 != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                    {
                        if (win0.ReleaseObject() == 0)
                            win0.Destroy();
                    }
                }

                m_iModifications++;
                m_layers.DeleteObject(a);
            }
        }//end Delete

        /**<summary>
          GetByHandle is used to retrieve a gtDrawObject
          by it's internal handle or identifier.  Normally  all IGtDrawObjects
          should have unique handles.
          </summary>
          <param name="handle">the handle</param>
         */
        public gtDrawObject GetByHandle(int handle)
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtDrawObject pTemp = null;
            gtLayers pLayers = m_layers;
            if (pLayers != null)
                pTemp = pLayers.GetObjectByHandle(handle);
            return pTemp;
        }

        /**<summary> GetByIndex is used to retrieve a gtDrawObject
          by index.  Objects are drawn in the order of the
          index, so for
          example objects of index 0 are drawn before objects of
          index 1 etc.  Multiple objects can share the same index
          number.  It's the same method used by the APIList object
          so most UI attributes for APIList will apply to this
          object as well.
          </summary> 
          <param name="index">the index (order starts at 1)</param>*/
        public gtDrawObject GetByIndex(int index)
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtDrawObject pTemp = null;
            gtLayers pAPIList = m_layers;
            if (pAPIList != null)
                pTemp = pAPIList.GetObjectByIndex(index);

            return pTemp;
        }

        /**<summary>
          GetByPosition is now and uses it's position to find
		  a DrawObject.  If there are more than one
		  DrawObject located at the same position then
		  the last objected drawn will be retrieved.
		  </summary>
          <param name="a">1st the position</param>
          <param name="b">2nd the drawobject</param>*/
        public gtDrawObject GetByPosition(gtPosition a, gtDrawObject b)
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtPoint pPoint;
            gtMap pMap;
            gtDrawObject pTemp = null;

            pMap = m_map;
            if (pMap != null && a != null)
            {
                // The position is converted to screen coordinates with the current map. Without a
                // map the result is null.
                pPoint = pMap.ToPoint(a);
                pTemp = GetByPoint(pPoint, b);
                if (pPoint != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                {
                    if (pPoint.ReleaseObject() == 0)
                        pPoint.Destroy();
                }
            }
            return pTemp;
        }

        /**<summary>
          GetByPoint is now and uses a point argument to find
          a DrawObject.  If there are more than one
          DrawObject located at the same point then
          the last objected drawn will be retrieved.
          </summary>
          <param name="a">1st the Point</param>
          <param name="b">2nd the drawobject</param>*/
        public gtDrawObject GetByPoint(gtPoint a, gtDrawObject b)
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtDrawObject pDrawObject;
            gtLayers pldLayers;
            bool bFound = false;

            pDrawObject = null;
            pldLayers = m_layers;

            if (pldLayers != null && a != null)
            {
                pDrawObject = pldLayers.GetLastEnabledObject();
                //In order to handle the case where you want
                //to find another DrawObject underneath a current
                //DrawObject rewind the list to the object after b.
                if (b != null)
                {
                    if (pDrawObject != null)
                    {
                        do
                        {
                            if (b.GetHandle() == pDrawObject.GetHandle())
                                bFound = true;

                            if (pDrawObject != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                            {
                                if (pDrawObject.ReleaseObject() == 0)
                                    pDrawObject.Destroy();
                            }

                            pDrawObject = m_layers.GetPrevEnabledObject();
                        } while (bFound == false && pDrawObject != null);

                    }
                }

                if (pDrawObject != null)
                {
                    // Each object that does not contain the point is released before moving to the
                    // one below it. The object returned keeps its reference for the caller.
                    while (!pDrawObject.IsInside(a))
                    {
                        if (pDrawObject != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                        {
                            if (pDrawObject.ReleaseObject() == 0)
                                pDrawObject.Destroy();
                        }

                        pDrawObject = m_layers.GetPrevEnabledObject();
                        if (pDrawObject == null)
                            break;
                    }
                }
            }

            return pDrawObject;
        }
        /**<summary>
          DrawToOffscreen is used to draw this gtViewer's gtMapLib,
          gtLayers, and any
          "user level" Objects to the offscreen memory HPG bitmap.
          </summary>
         */
        public void DrawToOffscreen()
        {
            if (m_err_num != 0)
                m_clear_err0();

            gtWindow pWin;		//The current segment data
            gtDrawObject pObject;	//The drawobject
            gtLayer pLayer;		//The layer
            gtDrawHandle pBuffer; // The drawhandle
            gtIterator pObjIter, pLayerIter; //The iterators
            int iMode;

            gtLayers pldLayers;
            gtBitmap pMapBitmap = null;
            gtPoint pPoint;

            // Clears any abort left over from an earlier pass. An abort during this pass is set
            // again below and keeps the dirty flags set, so the next pass redraws.
            SetAbortDraw(false);
            m_checkDirty(); //Make sure the viewer knows we need to redraw

            if (m_draw_handle != null)
            {
                if (m_layers != null)
                {
                    if (m_map != null)
                    {
                        //Test error state BEFORE drawing anything
                        gtLabel pError = m_error_label;
                        // A leftover error label is removed before anything is drawn, so an
                        // earlier failure is not painted over the new frame.
                        if (pError != null)
                        {
                            Delete(pError);

                            if (m_error_label != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                            {
                                if (m_error_label.ReleaseObject() == 0)
                                    m_error_label.Destroy();
                                m_error_label = null;
                            }
                        }


                        // Moves the modification marker so that changes made during this pass are
                        // reported as dirty next time.
                        GetDirty();
                        // Objects are rescaled only when the map reports a scale change. This runs
                        // before the bitmap is assembled, so objects are drawn at the new scale.
                        m_rescale_objects(false);

                        //Acquire the drawing lock
                        m_drawLock.Lock();
                        //Get the window we need to draw into
                        pWin = GetSegWin();
                        //Make maps bitmap
                        int depth = m_draw_handle.GetColorDepth();
                        // The map bitmap is built and handed to the draw handle while m_drawLock
                        // is held. This keeps the bitmap from being replaced while another thread
                        // uses the handle.
                        pMapBitmap = m_map.AssembleBitmap(pWin, depth);
                        m_copy_err(m_map);	//Pass up any errors to the viewer
                        //Set offscreen bitmap and move it to the proper offset
                        if (m_err_num == 0)
                        {
                            m_draw_handle.SetBitmap(pMapBitmap);
                            m_copy_err(m_draw_handle); //Pass up any errors to the viewer
                        }

                        //Release the drawing lock.
                        m_drawLock.Unlock();
                        //Move the map so the internal offset is the same as the draw origin
                        if (m_err_num == 0)
                        {
                            // Shifts the assembled bitmap so the map's internal offset matches the
                            // viewer's top-left draw origin.
                            pPoint = m_map.MakeOffset(GetLeft(), GetTop());
                            m_draw_handle.MoveBitmap(pPoint);
                            //Memory cleanup
                            if (pPoint != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                            {
                                if (pPoint.ReleaseObject() == 0)
                                    pPoint.Destroy();
                            }

                        }
                        //Draw the Layers (and its DrawObjects)
                        if (m_err_num == 0)
                        {
                            pLayerIter = m_layers.GetIterator();

                            // The layer list is locked only around each iterator read, not around
                            // drawing. This lets other threads add or remove layers between steps.
                            pldLayers = m_layers;
                            if (pldLayers != null)
                                pldLayers.Lock();
                            pLayer = (gtLayer)pLayerIter.GetObject();
                            pldLayers = m_layers;
                            if (pldLayers != null)
                                pldLayers.Unlock();
                            if (pLayer != null)
                            {
                                do
                                {
                                    //Check to see if we need to redraw this layer
                                    bool bDirty = pLayer.GetDirty();

                                    iMode = pLayer.GetBufferMode();
                                    // A buffer mode of 0 defers to the layer's internal mode. Mode
                                    // 2 draws straight onto the offscreen handle. Any other mode
                                    // draws into a per-layer buffer that is merged afterwards.
                                    if (iMode == 0)
                                        iMode = pLayer.GetInternalBufferMode();

                                    if (pLayer.GetEnabled())
                                    {
                                        if (bDirty)
                                        {
                                            pLayer.SetDirty(false);
                                        }
                                        //Get the drawhandle, either the conventional one (HDC) or HPGDrawhandle
                                        pBuffer = null;
                                        if (iMode != 2)
                                        {
                                            pBuffer = pLayer.GetDrawHandle(m_draw_handle);
                                            // The layer buffer is cleared and fully redrawn when
                                            // either the layer or the background bitmap changed,
                                            // because the buffer sits on top of the background.
                                            // Otherwise a valid buffer is reused without redrawing
                                            // its objects.
                                            if (bDirty || m_getBitmapDirty())
                                            {
                                                //This clears the buffer if it is dirty or the background is dirty
                                                pBuffer.Clear(m_draw_handle);
                                                bDirty = true;
                                            }
                                        } //not make transparent buffer on offscreen or layer stream draw

                                        //Call AddReference on the draw handle
                                        if (pBuffer != null)
                                            pBuffer.AddReference();
                                        //Unref the old draw handle if we have one
                                        if (m_draw_handleLayer != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                                        {
                                            if (m_draw_handleLayer.ReleaseObject() == 0)
                                                m_draw_handleLayer.Destroy();
                                        }
                                        m_draw_handleLayer = null;
                                        //Pass along new drawhandle
                                        m_draw_handleLayer = pBuffer;

                                        pObjIter = pLayer.GetIterator();
                                        pLayer.Lock();
                                        pObject = (gtDrawObject)pObjIter.GetObject();
                                        pLayer.Unlock();
                                        if (pObject != null)
                                        {
                                            do
                                            {
                                                if (GetAbortDraw())
                                                    break;
                                                if (pObject.OverlapsSegWin(pWin))
                                                {
                                                    if (!GetAbortDraw())
                                                    {
                                                        // Registers the object with the drawing thread while
                                                        // it draws, so the thread can reach it, for example
                                                        // to abort it.
                                                        m_thread.SetDrawObject(pObject);

                                                        if (iMode == 2)
                                                            pObject.Draw(m_draw_handle, pWin, m_thread); //conventional on layer
                                                        else
                                                            if (!pBuffer.GetValidBuffer() || bDirty)
                                                                pObject.Draw(pBuffer, pWin, m_thread); //transparent on stream or offscreen map

                                                        m_thread.RemoveDrawObject(pObject);
                                                    }

                                                    // An abort from either the object or the viewer ends
                                                    // the whole pass. SetAbortDraw(true) keeps the dirty
                                                    // flags, so the next pass draws again.
                                                    if (pObject.GetAbortDraw() || GetAbortDraw())
                                                    {
                                                        //Bail, but make sure to call abort draw next time
                                                        if (pObject != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                                                        {
                                                            if (pObject.ReleaseObject() == 0)
                                                                pObject.Destroy();
                                                        }

                                                        SetAbortDraw(true);
                                                        break;
                                                    }
                                                }

                                                // A drawing error is reported through an error label
                                                // and stops drawing this layer's remaining objects.
                                                if (pObject.GetErrNum() != 0)
                                                {
                                                    m_draw_error(pObject);
                                                    if (pObject != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                                                    {
                                                        if (pObject.ReleaseObject() == 0)
                                                            pObject.Destroy();
                                                    }
                                                    break;
                                                }

                                                if (pObject != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                                                {
                                                    if (pObject.ReleaseObject() == 0)
                                                        pObject.Destroy();
                                                }

                                                pLayer.Lock();
                                                pObjIter.Next();
                                                pObject = (gtDrawObject)pObjIter.GetObject();
                                                pLayer.Unlock();
                                            } while (pObject != null);

                                        }
                                        if (pObjIter != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                                        {
                                            if (pObjIter.ReleaseObject() == 0)
                                                pObjIter.Destroy();
                                        }

                                        //Draw direct to offscreen
                                        if (iMode != 2)
                                            if (pBuffer.GetValidBuffer())
                                            {
                                                // Once the layer buffer is merged into the offscreen
                                                // bitmap, the kept reference is no longer needed.
                                                m_draw_handle.Merge(pBuffer);
                                                //Unref the old draw handle if we have one
                                                if (m_draw_handleLayer != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                                                {
                                                    if (m_draw_handleLayer.ReleaseObject() == 0)
                                                        m_draw_handleLayer.Destroy();
                                                    m_draw_handleLayer = null;
                                                }
                                            }
                                        //Memory cleanup
                                        if (pBuffer != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                                        {
                                            if (pBuffer.ReleaseObject() == 0)
                                                pBuffer.Destroy();
                                        }

                                        //Unref the old draw handle if we have one
                                        if (m_draw_handleLayer != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                                        {
                                            if (m_draw_handleLayer.ReleaseObject() == 0)
                                                m_draw_handleLayer.Destroy();
                                            m_draw_handleLayer = null;
                                        }

                                    } //end if layerenable

                                    if (pLayer != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                                    {
                                        if (pLayer.ReleaseObject() == 0)
                                            pLayer.Destroy();
                                    }

                                    pldLayers = m_layers;
                                    if (pldLayers != null)
                                        pldLayers.Lock();
                                    pLayerIter.Next();
                                    pLayer = (gtLayer)pLayerIter.GetObject();
                                    pldLayers = m_layers;
                                    if (pldLayers != null)
                                        pldLayers.Unlock();
                                } while (pLayer != null);
                            }
                            if (pLayerIter != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                            {
                                if (pLayerIter.ReleaseObject() == 0)
                                    pLayerIter.Destroy();
                            }

                        } //end if windows error freee
                        // After an error, m_last_seg and the dirty flags are left unchanged, so
                        // the next pass starts from scratch.
                        if (m_err_num != 0)
                        {
                            return;
                        }

                        //Set Last draw		
                        if (pWin != null)
                            pWin.AddReference();

                        if (m_last_seg != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                        {
                            if (m_last_seg.ReleaseObject() == 0)
                                m_last_seg.Destroy();
                        }
                        m_last_seg = null;
                        //Pickup the allocation
                        m_last_seg = pWin;

                        if (pWin != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                        {
                            if (pWin.ReleaseObject() == 0)
                                pWin.Destroy();

                        }
                    }
                }

                if (pMapBitmap != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                {
                    if (pMapBitmap.ReleaseObject() == 0)
                        pMapBitmap.Destroy();
                }


                // Dirty flags are cleared only after a complete pass. An aborted pass stays dirty.
                if (!GetAbortDraw())
                {
                    m_setPositionDirty(false);
                    m_setBitmapDirty(false);
                    SetDirty(false);
                }

            } //end drawabled
        } //end DrawToOffscreen

        /**<summary>
          Update is used to synchronously draw
          anything in this object.  It calls DrawToOffscreen and
          DrawToScreen.  In detail it draws the gtMap if this
          gtViewer's contained by one (or is this gtMap) into
          offscreen memory, and the gtLayers ontop of that.
          If called from the main thread it blocks until all drawing
          is finished.
          </summary>
         */
        public void Update()
        {
            if (m_err_num != 0)
                m_clear_err0();
            if (IsDirty())
            {
                //Send draw message		
                m_thread.Update(false);	//Don't reset abort flag, draw everything that's dirty
                // Errors from sending the draw request are cleared and not passed on to the
                // caller.
                if (m_err_num != 0)
                    m_clear_err0();

                gtRefresh pRefresh = null;
                gtThreadDrawing pThread = m_thread;
                if (pThread != null)
                    pRefresh = pThread.GetRefreshObject();
                // The update interval is passed on as the wait used by SyncDraw.
                int interval = m_thread.GetUpdateInterval();

                //Blocks until refresh
                pRefresh.SyncDraw(interval);

                //Memory cleanup
                if (pRefresh != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                {
                    if (pRefresh.ReleaseObject() == 0)
                        pRefresh.Destroy();
                }
            }
        }//end Update


        /**<summary>
          UpdateAsync is used to ask this gtViewer to
          manage it's own drawing update.  Anythime it detects
          it is dirty it will draw itself to the offscreen bitmap,
          and mark itself as ready to refresh. This message
          returns immediately, draw happens at some future point.
          </summary>
         */
        public void UpdateAsync()
        {
            if (m_err_num != 0)
                m_clear_err0();
            if (IsDirty())
            {
                //Send draw message		
                m_thread.Update(true);	//Reset abort flag
            }
        }
        /**<summary>
          DrawToScreen is used to draw the contents of the
          offscreen memory HPG bitmap to the video screen.
          If a drawhandle is available it transfers the
          drawhandle contents to the screen HDC, otherwise
          it draws an empty white square.
          </summary>
         */
        public void DrawToScreen()
        {
            if (m_err_num != 0)
                m_clear_err0();

            gtDrawHandle pBuffer = m_draw_handle;
            if (pBuffer != null)
            {
                // Merges a layer buffer still held from an interrupted pass, so the last layer is
                // not missing on screen.
                if (m_draw_handleLayer != null)    //ensure that the last layer will be drawn on the screen
                    pBuffer.Merge(m_draw_handleLayer);

                pBuffer.Refresh();
            }
        } //end DrawToScreen

        /**<summary>
          GetRefreshObject is used to ask this gtViewer
          for an object that handles the synch issues involved
          in refreshing a double buffered DC.  It returns a
          gtRefresh Object.  It is normally only used internally
          by this gtViewer (from write thread to main thread).
          </summary>
         */
        public gtRefresh GetRefreshObject()
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtRefresh pRefresh = null;
            gtThreadDrawing pThread = m_thread;

            if (pThread != null)
                pRefresh = pThread.GetRefreshObject();
            return pRefresh;
        }

        /**<summary>
          GetDrawHandle is creates a gtDrawHandle 
          to retrieve the internal gtDrawHandle managed by this 
          viewer.  This object is your backdoor when the normal
          API does not suit your needs.
          </summary>
         */
        public gtDrawHandle GetDrawHandle()
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtDrawHandle pDraw = m_draw_handle;
            // The reference added here belongs to the caller, who releases it.
            if (pDraw != null)
                pDraw.AddReference();
            return m_draw_handle;
        }

        /**<summary>
          SetDrawhandle is used to return or 'give-back' that gtDrawHandle
          to this gtViewer.
          </summary>
          <param name="a">the drawhandle</param>
         */
        public void SetDrawHandle(gtDrawHandle a)
        {
            if (m_err_num != 0)
                m_clear_err0();
            // The new handle is referenced before the old one is released, so passing in the
            // handle already held does not destroy it.
            if (a != null)
                a.AddReference();
            if (m_draw_handle != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
            {
                if (m_draw_handle.ReleaseObject() == 0)
                    m_draw_handle.Destroy();
            }
            m_draw_handle = a;
        }//end SetDrawHandle

        /**<summary>
          SetOffsetX is used to offset the x/horizontal pixel print offset of
          anything currently contained by this gtViewer, currently
          that's a gtMap.
          </summary>
          <param name="v">the offset</param>
         */
        public void SetOffsetX(int v)
        {
            if (m_err_num != 0)
                m_clear_err0();
            // The value is recorded at once so the getter reflects it. The map itself is changed
            // later on the drawing thread.
            m_iQueuedOffsetX = v;
            m_thread.Queue(3, v, -1, null);
        }//...for the Map.

        /**<summary>
          SetOffsetY is used to offset the y/vertical pixel print offset of
          anything currently contained by this gtViewer, currently
          that's a gtMap.
          </summary>
          <param name="v">the offset</param>
         */
        public void SetOffsetY(int v)
        {
            if (m_err_num != 0)
                m_clear_err0();
            m_iQueuedOffsetY = v;
            m_thread.Queue(4, v, -1, null);
        }//...for the Map.

        /**<summary>
          SetSize is used to set the size of this gtViewer in pixels.
          Useful when the control is resized.
          </summary>
          <param name="width">the width (x)</param>
          <param name="height">the height (y)</param>
         */
        public void SetSize(int width, int height)
        {
            if (m_err_num != 0)
                m_clear_err0();
            SetWidth(width);
            SetHeight(height);
        }//end SetSize

        /**<summary>
          SetIndex is used to set the draw order of specified
          gtDrawObject in the internal gtLayers object.
          </summary>
          <param name="draw_object">the drawobject</param>
          <param name="index">the draw order</param>
         */
        public void SetIndex(gtDrawObject draw_object, int index)
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtLayers layers = m_layers;
            // The view is marked dirty only when the index actually changed and the object
            // overlaps this viewer.
            if (layers != null && layers.SetObjectIndex(draw_object, index) && Overlaps(draw_object))
            {
                m_iModifications++;
                m_setBitmapDirty(true);
            }
        }//end SetIndex

        /**<summary>
          GetIndex used to set the draw order of this gtViewer
          </summary>
          <param name="a">the drawobject</param>
         */
        public int GetIndex(gtDrawObject a)
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtLayers pAPIList = m_layers;
            if (pAPIList != null)
                return pAPIList.GetObjectIndex(a);
            return 0;
        }

        /**<summary>
          GetZoom is used to retrieve the zoom percentage of this gtViewer
          in relation to the containing gtMap.
          </summary>
         */
        public double GetZoom()
        {
            if (m_err_num != 0)
                m_clear_err0();
            // Returns the last requested zoom, not the map's current zoom, which the thread may
            // not have applied yet.
            return m_dQueuedZoom;
        }

        /**<summary>
          ThreadSetZoom is the function.
          </summary>
          <param name="zoom">the zoom</param>
         */
        public void ThreadSetZoom(double zoom)
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtMap pMap = m_map;
            if (pMap != null)
            {
                pMap.m_zoom_buf = zoom;
                float fzoom = (float)zoom;
                // The float comparison keeps a repeated zoom value from bumping the modification
                // count and forcing a redraw. m_zoom_buf keeps the full double even when the map
                // is left unchanged.
                if (pMap.GetZoom() != fzoom)
                {
                    m_iModifications++;
                    m_map.SetZoom(fzoom);
                }
            }
        }//end ThreadSetZoom

        /**<summary>
          ThreadSetRotation is the function used by the underlying thread to change to contained gtMap's rotation in degrees.  The actual gtMap rotation
          is stored internally in radians.
          </summary>
          <param name="rotation">the rotation</param>
         */
        public void ThreadSetRotationDeg(double rotation)
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtMap pMap = m_map;

            float fRotation;
            if (pMap != null)
            {
                pMap.m_rotation_buf = rotation;
                fRotation = (float)(rotation * Math.PI / 180.0);
                if (fRotation > Math.PI || fRotation < -Math.PI)
                {
                    double dRotation = fRotation;
                    // Folds the angle back by whole turns before the final range check. For
                    // example, 450 degrees is 7.854 rad; (int)(7.854 / 6.283) = 1 turn, and 7.854
                    // - 6.283 = 1.571 rad, which is 90 degrees.
                    short revolutions = (short)(int)(dRotation / (float)(2.0 * Math.PI));
                    fRotation = (float)(dRotation - revolutions * 2.0 * (float)Math.PI);
                }
                // After removing whole turns the angle can still lie between pi and 2*pi, so one
                // more turn is taken off. For example, 270 degrees is 4.712 rad; no whole turn is
                // removed, and 4.712 - 6.283 gives -1.571. The stored rotation always ends up in
                // [-pi, pi].
                if (fRotation > Math.PI)
                    fRotation -= (float)(2.0 * Math.PI);
                else if (fRotation < -Math.PI)
                    fRotation += (float)(2.0 * Math.PI);


                // Compared as float, because the map stores a float. A rotation that rounds to the
                // current value does not bump the modification count, so it causes no redraw.
                if (pMap.GetRotationRads() != fRotation)
                {
                    m_iModifications++;
                    m_map.SetRotationRads(fRotation);
                }
            }
        }//end ThreadSetRotationDeg

        /**<summary>
          SetRotation is used to tell the
          offscreen drawing thread to set the rotation.  It is
          additive, so if the map was
          previously 30 degrees it will be further rotated a
          specified amount.
          </summary>
          <param name="rotation">the rotation</param>
         */
        public void SetRotationDeg(double rotation)
        {
            if (m_err_num != 0)
                m_clear_err0();
            // Stored as requested. The thread converts it to radians and wraps it.
            m_dQueuedRotation = rotation;
            m_thread.Queue(2, -1, rotation, null);
        }//end SetRotationDeg

        /**<summary>
          SetPosition is used to tell the offscreen drawing
          thread to change the position of the contained gtMap.
          It extends gtMap::SetPosition by calling gtMap::SetPosition
          asynchronously on another thread.</summary><param name="a">the position</param>
         */
        public override void SetPosition(gtPosition a)
        {
            if (m_err_num != 0)
                m_clear_err0();
            // Held so the queued position cannot be swapped while a draw pass assembles the
            // bitmap.
            m_drawLock.Lock();
            // The new position is referenced before the old one is released, so re-queuing the
            // same object keeps it alive.
            if (a != null)
                a.AddReference();
            if (m_pQueuedPosition != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
            {
                if (m_pQueuedPosition.ReleaseObject() == 0)
                    m_pQueuedPosition.Destroy();
            }
            m_pQueuedPosition = null;
            m_pQueuedPosition = a;
            m_thread.Queue(0, -1, -1, a);
            m_drawLock.Unlock();

        }//end SetPosition

        /**<summary>
          GetPosition method of this gtViewer.
          </summary>
         */
        public gtPosition GetPosition()
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtPosition pPosition = m_pQueuedPosition;
            // The returned position carries an extra reference, which the caller releases.
            if (pPosition != null)
                pPosition.AddReference();

            return m_pQueuedPosition;
        } //end GetPosition

        /**<summary>
          ThreadSetPosition is used by the underlying drawing thread to
          set the gtPosition.
          </summary>
          <param name="a">the position</param>
         */
        public override void ThreadSetPosition(gtPosition a)
        {
            // Counts as a change, so the next dirty check triggers a redraw.
            m_iModifications++;
            base.SetPosition(a);
        }//end ThreadSetPosition

        /**<summary>
          ThreadSetOffsetX used by the underlying drawing thread to set the X offset
          </summary>
          <param name="v">the offset</param>
         */
        public void ThreadSetOffsetX(int v)
        {
            base.SetOffsetX(v);
        }//end ThreadSetOffsetX

        /**<summary>
          ThreadSetOffsetY method used by the underlying drawing thread to set the Y offset
          </summary>
          <param name="v">the offset</param>
         */
        public void ThreadSetOffsetY(int v)
        {
            base.SetOffsetY(v);
        }//end ThreadSetOffsetY

        /**<summary>
          GetOffsetX is used to retrieve the X offset.
          </summary>
         */
        public int GetOffsetX()
        {
            if (m_err_num != 0)
                m_clear_err0();
            return m_iQueuedOffsetX;
        }//end GetOffsetX

        /**<summary>
          GetOffsetY method mainly used internall for WinFormViewer,
          is used to retrieve the Y offset.
          </summary>
         */
        public int GetOffsetY()
        {
            if (m_err_num != 0)
                m_clear_err0();
            return m_iQueuedOffsetY;
        }

        /**<summary>
          MapRescaled is used for programmer-managed gtMap and gtColor
          objects, when they have changed the scale or window of the
          gtMap object, so the offscreen thread knows it needs to redraw
          all surrounded gtDrawObjects.
        	NOTE: All IGC objects should have this called--ONLY AS LONG AS
		they display in the map window!!!!!!
		Use SetPosition to tell this object where to move.
		</summary>
         */
        public override void MapRescaled()
        {
            if (m_err_num != 0)
                m_clear_err0();

            if (m_err_num != 0)
                m_clear_err0();

            // Re-applies the last queued position directly on the calling thread. A null queued
            // position is passed through.
            gtPosition pPosition;
            gtPosition pQueuedPosition = m_pQueuedPosition;
            if (pQueuedPosition != null)
                pQueuedPosition.AddReference();
            pPosition = m_pQueuedPosition;
            ThreadSetPosition(pPosition);
            if (pPosition != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
            {
                if (pPosition.ReleaseObject() == 0)
                    pPosition.Destroy();
            }
        }

        /**<summary>
          GetRotationDeg is used to retrieve the rotation in degrees.
          </summary>
         */
        public double GetRotationDeg()
        {
            if (m_err_num != 0)
                m_clear_err0();
            return m_dQueuedRotation;
        }//end GetRotationDeg

        /**<summary>
          ActiveLayer method is used to activate a specified
          gtLayer by name.  ActiveLayer works the same as
          gtMap::ActiveLayer.
          </summary>
          <param name="name">the name</param>
         */
        public unsafe gtLayer ActiveLayer(sbyte* name)
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtString pString;
            // A null name becomes a null gtString. The temporary string is released once the
            // lookup is done.
            if (name != null)
            {
                pString = new gtString(name);
            }
            else
                pString = null;
            gtLayer pLayer = ActiveLayer(pString);
            if (pString != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
            {
                if (pString.ReleaseObject() == 0)
                    pString.Destroy();
            }

            return pLayer;
        }//end ActiveLayer

        /**<summary>
          ActiveMapData method is used to select which map data this gtViewer
          should be using as its background.
          If a quadrangle is already set, it just does a look-up in the
          gtMapLib list to see if the map is already in the list.
          ActiveMapData does an SetQuad.
          It it currently not in the list, ActiveMapData uses the
          name of the gtMap to demand load it from disk.
          ActiveMapData sets the gtMap as active in this gtViewer
          while calling gtMap::SetActive(true) on all previously active
          Maps.	This is identical to gtMapLib::ActiveMapdata
          </summary>
         */
        public unsafe gtMap ActiveMapData(sbyte* name)
        {
            gtString pString;
            if (name != null)
                pString = new gtString(name);
            else
                pString = null;
            gtMap pMap = ActiveMapData(pString);
            if (pString != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
            {
                if (pString.ReleaseObject() == 0)
                    pString.Destroy();
            }
            return pMap;
        }//end ActiveMapData

        /**<summary>
          GetMapLib method is used to retrieve this gtMapLib instance from this viewer.
          If the layers haven't been open or merged yet, this function opens them.
          </summary>
         */
        public gtMapLib GetMapLib()
        {
            if (m_err_num != 0)
                m_clear_err0();
            // Calling Open with null builds an empty library and layers, and resets the viewer as
            // Open does.
            if (m_maplib == null)
                this.Open(null, null);
            gtMapLib maplib = m_maplib;
            if (maplib != null)
                maplib.AddReference();

            return m_maplib;
        } //end GetMapLib

        /**<summary>
          GetBackground method is used to retrieve this gtViewer's
          background color </summary>
         */
        public gtBrush GetBackground()
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtMap pMap = m_map;
            return (pMap != null) ? pMap.GetBackground() : null;
        }//end GetBackground		

        /**<summary>
          Draw method, with output to an instance of gtDrawHandle.
          gtViewer mostly manages itself, however if you
          would like to use it's gtDrawObjects and gtMap in
          someone else's document then use this method to retrieve
          the underlying drawhandle.
        </summary>
         */
        public new void Draw(gtDrawHandle a)
        {

        }//end Draw

        /**<summary>
          SetCustomData is used for your back door data, the gtViewer
          is neither factor or consumer of this data no meaning is associated
          with it internally.  A small hack supplies attaching HPGTerrain, etc. to gtViewer
          </summary>
          <param name="v">the data</param>
         */
        public void SetCustomData(int v)
        {
            if (m_err_num != 0)
                m_clear_err0();
            m_custom_data = v;
        }//end SetCustomData

        /**<summary>GetCustomData is used to retrieve your back door
          data supplied with SetSustomData</summary>
         */
        public int GetCustomData()
        {
            return m_custom_data;
        }//end GetCustomData

        /**<summary>SetName is used to set the name of this Viewer.
          UI components like gtObjectList use it to look up common
          viewers</summary>
          <param name="Name">the name</param>
         */
        public void SetName(gtString Name)
        {
            if (m_err_num != 0)
                m_clear_err0();
            if (Name != null)
                Name.AddReference();
            if (m_name != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
            {
                if (m_name.ReleaseObject() == 0)
                    m_name.Destroy();
            }
            m_name = null;
            m_name = Name;
        }//end setName

        /**<summary>GetName method of this gtViewer.
        </summary>
         */
        public gtString GetName()
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtString name = m_name;
            if (name != null)
                name.AddReference();
            return m_name;
        }//end GetName

        public gtMapShapeFile NewMapShapeFile(gtShapeFile pShapeFile)
        {
            if (m_err_num != 0)
                m_clear_err0();
            return NewMapShapeFile(pShapeFile, null);
        }


        public gtCriticalSection GetDrawLock()
        {
            return m_drawLock;
        } // m_drawLock 

        [return: MarshalAs(UnmanagedType.U1)]
        public bool IsBitmapDirty()
        {
            m_dirtyLock.Lock();
            // Without a map no flag is changed here, and the stored bitmap flag is returned as is.
            if (m_map != null) // will redraw if there is no map
            {
                if (m_last_seg == null)
                    m_bitmap_dirty = true;
                else
                {
                    gtWindow win0 = GetSegWin();
                    // An equal segment window means only the position moved and the bitmap can be
                    // shifted. A different window means the bitmap has to be reassembled.
                    if (m_last_seg.Compare(win0))
                        m_position_dirty = true;
                    else
                        m_bitmap_dirty = true;
                    if (win0 != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                    {
                        if (win0.ReleaseObject() == 0)
                            win0.Destroy();
                    }
                }

            }

            bool bDirty = m_bitmap_dirty;
            m_dirtyLock.Unlock();
            // Always evaluated under m_dirtyLock, because the drawing thread writes the same
            // flags.
            return bDirty;
        } // IsBitmapDirty()

        [return: MarshalAs(UnmanagedType.U1)]
        public override bool GetDirty()
        {
            int iModifications = this.m_iModifications;
            bool val;

            // Reading the dirty state consumes it. The marker is moved to the current count, so a
            // second call returns false until something increments m_iModifications again.
            if (iModifications == this.m_iLastAskedModifications)
                val = false;
            else
                val = true;
            m_iLastAskedModifications = iModifications;

            return val;
            
        }//end GetDirty

        [return: MarshalAs(UnmanagedType.U1)]
        public bool IsDirty()
        {
            gtLayer pLayer;
            gtDrawObject pObject;
            bool bDirty = false;
            gtIterator pObjIter, pLayerIter;	//The iterators
            gtLayers pldLayers;
            gtWindow pWin;
            gtLayers layers;
            bool bStillLooking;

            gtMap pMap = m_map;
            if (pMap != null)
            {
                int modified;
                // Any change counted since the last GetDirty makes the viewer dirty. This check
                // does not move the marker.
                bDirty = ((modified = m_iModifications) == m_iLastAskedModifications) ? false : true;

                if (bDirty != true)
                    bDirty = pMap.GetBitmapDirty();

                if (bDirty == false)
                {
                    if (m_last_seg != null)
                    {
                        pWin = GetSegWin();
                        bDirty = !m_last_seg.Compare(pWin);

                        if (pWin != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                        {
                            if (pWin.ReleaseObject() == 0)
                                pWin.Destroy();
                        }
                    }
                    else
                        bDirty = true;
                }
                bStillLooking = false;

                pLayerIter = m_layers.GetIterator();
                layers = m_layers;
                if (layers != null)
                    layers.Lock();
                pLayer = (gtLayer)pLayerIter.GetObject();
                layers = m_layers;
                if (layers != null)
                    layers.Unlock();

                if (pLayer != null)
                {
                    // bStillLooking becomes true at the first dirty object that overlaps the
                    // viewer, and the layer loop stops after that layer.
                    while (!bStillLooking)
                    {
                        pLayer.Lock();
                        pObjIter = pLayer.GetIterator();
                        pObject = (gtDrawObject)pObjIter.GetObject();
                        pLayer.Unlock();
                        if (pObject != null)
                        {
                            do
                            {
                                if (pObject.Overlaps(this))
                                {
                                    if (pObject.GetErrNum() == 0)
                                    {
                                        if (pObject.GetDirty())
                                        {
                                            bDirty = true;
                                            // Bumps the count so that the GetDirty call inside
                                            // DrawToOffscreen also sees this object change.
                                            m_iModifications++;
                                            bStillLooking = true;
                                        }
                                    }
                                }

                                if (pObject != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                                {
                                    if (pObject.ReleaseObject() == 0)
                                        pObject.Destroy();
                                }

                                pLayer.Lock();
                                pObjIter.Next();
                                pObject = (gtDrawObject)pObjIter.GetObject();
                                pLayer.Unlock();
                            } while (pObject != null);
                        }
                        if (pObjIter != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                        {
                            if (pObjIter.ReleaseObject() == 0)
                                pObjIter.Destroy();
                        }

                        if (pLayer != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                        {
                            if (pLayer.ReleaseObject() == 0)
                                pLayer.Destroy();
                        }

                        pLayerIter.Next();
                        pldLayers = m_layers;
                        if (pldLayers != null)
                            pldLayers.Lock();
                        pLayer = (gtLayer)pLayerIter.GetObject();
                        layers = m_layers;
                        if (layers != null)
                            layers.Unlock();
                        if (pLayer == null)
                            break;
                    }
                }

                if (pLayerIter != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                {
                    if (pLayerIter.ReleaseObject() == 0)
                        pLayerIter.Destroy();
                }

                if (pLayer != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                {
                    if (pLayer.ReleaseObject() == 0)
                        pLayer.Destroy();
                }

                pldLayers = m_layers;
                if (pldLayers != null)
                {
                    // The layer collection's own dirty flag forces a redraw even when no object
                    // reported a change. If m_layers is gone, the result is not dirty.
                    if (pldLayers.GetDirty())
                        bDirty = true;
                }
                else
                    bDirty = false;
            }

            return bDirty;
        }//end IsDirty

        public void SetUpdateInterval(int v)
        {
            m_thread.SetUpdateInterval(v);
        }//end SetUpdateInterval

        public int GetUpdateInterval()
        {
            return m_thread.GetUpdateInterval();
        }//end GetUpdateInterval

        public void CancelUpdate()
        {
            // Cancelling goes through the drawing thread's callback rather than setting the abort
            // flag here.
            m_thread.DrawCallback();
        }//end CancelUpdate
        /// <summary>
        /// Rescales every object, going backwards through each layer. It then re-applies the queued
        /// position, forces bitmap reassembly and counts one modification.
        /// </summary>
        private void m_rescale_objects([MarshalAs(UnmanagedType.U1)] bool force)
        {
            gtLayer pLayer;
            gtDrawObject pObject;
            gtIterator pObjIter, pLayerIter;
            gtLayers layers, layers2, layers3;
            gtMap pMap = m_map;
            if (pMap != null)
            {
                if (pMap.GetScaleDirty() || force)
                {

                    pLayerIter = m_layers.GetIterator();
                    layers = m_layers;
                    if (layers != null)
                        layers.Lock();
                    pLayer = (gtLayer)pLayerIter.GetObject();
                    layers2 = m_layers;
                    if (layers2 != null)
                        layers2.Unlock();
                    if (pLayer != null)
                    {
                        do
                        {
                            pLayer.Lock();
                            // The iterator is created with true and walked with Prev, so objects
                            // are visited from last to first.
                            pObjIter = pLayer.GetIterator(true);
                            pObject = (gtDrawObject)pObjIter.GetObject();
                            pLayer.Unlock();
                            if (pObject != null)
                            {
                                do
                                {
                                    pObject.MapRescaled();

                                    if (pObject != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                                    {
                                        if (pObject.ReleaseObject() == 0)
                                            pObject.Destroy();
                                    }

                                    pLayer.Lock();
                                    pObjIter.Prev();

                                    pObject = (gtDrawObject)pObjIter.GetObject();
                                    pLayer.Unlock();

                                } while (pObject != null);
                            }
                            if (pObjIter != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                            {
                                if (pObjIter.ReleaseObject() == 0)
                                    pObjIter.Destroy();
                            }

                            if (pLayer != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                            {
                                if (pLayer.ReleaseObject() == 0)
                                    pLayer.Destroy();
                            }

                            pLayerIter.Next();
                            layers3 = m_layers;
                            if (layers3 != null)
                                layers3.Lock();
                            pLayer = (gtLayer)pLayerIter.GetObject();
                            layers = m_layers;
                            if (layers != null)
                                layers.Unlock();

                        } while (pLayer != null);
                    }
                    if (pLayerIter != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                    {
                        if (pLayerIter.ReleaseObject() == 0)
                            pLayerIter.Destroy();
                    }

                    MapRescaled();
                    m_dirtyLock.Lock();
                    m_bitmap_dirty = true;
                    m_dirtyLock.Unlock();
                    // The map's scale flag is cleared only after all objects have been rescaled. A
                    // throw before this line leaves the rescale to be repeated.
                    m_map.SetScaleDirty(false);
                    m_iModifications++;
                }

            }
        }//end m_rescale_objects

        private void m_setDefaultScale(gtShapeFile shapeFile)
        {

            gtPosition pDatum = shapeFile.GetDatumGridTemplate();
            if (pDatum != null)
            {
                gtString pString;
                gtPosition pPoint;
                gtPosition pTopLeft;
                gtPosition pTopRight;
                gtPosition pBottomLeft;
                gtCustomDatum pldDatum;
                gtCustomGrid pldGrid;

                double gt, gb, gr, gl;
                gb = 0;
                gr = 0;
                gl = 0;
                gt = 0;
                gtPoint pCornerGpsPoint;

                gtPoint pCornerGpsPointTL;
                gtPoint pCornerGpsPointTR;

                int iWidth;
                int iHeight;

                int iTop;
                int iLeft;
                int iRight;
                int iBottom;
                double dRatio;
                double zMin = 0, zMax = 0, mMin = 0, mMax = 0;

                shapeFile.GetBoundingBox(ref gl, ref gr, ref gb, ref gt, ref zMin, ref zMax, ref mMin, ref mMax);


                // Fits the shape file's bounding box into the viewer and keeps its aspect ratio,
                // centred on the narrow axis. For example, a box 10 wide and 5 tall gives a ratio
                // of 2. In a 400x300 viewer (ratio 1.33) the else branch runs: height = 400 / 2 =
                // 200, top = 150 - 100 = 50, bottom = 100 + 150 = 250.
                dRatio = (gr - gl) / (gt - gb);
                // A box narrower than the viewer fills the full height and is centred horizontally
                // instead.
                if (dRatio < (double)this.GetWidth() / (double)this.GetHeight())
                {
                    iHeight = this.GetHeight();
                    int iWidth1 = (int)((double)this.GetHeight() * dRatio);
                    iWidth = iWidth1;
                    iLeft = this.GetWidth() / 2 - iWidth / 2;
                    iTop = 0;
                    iRight = this.GetWidth() / 2 + iWidth / 2;
                    iBottom = this.GetHeight();
                }
                else
                {
                    iLeft = 0;
                    int iHeight1 = (int)((double)this.GetWidth() / dRatio);
                    iHeight = iHeight1;
                    int iTop1 = this.GetHeight() / 2 - iHeight / 2;
                    iTop = iTop1;
                    iRight = this.GetWidth();
                    iBottom = iHeight1 / 2 + this.GetHeight() / 2;
                }

                pTopRight = new gtPosition(true);
                pTopLeft = new gtPosition(true);
                pBottomLeft = new gtPosition(true);
                pPoint = new gtPosition(true);

                // A non-zero grid means the corners are set as easting/northing. Otherwise they
                // are set as longitude/latitude in the datum of the template position.
                if (pDatum.GetGrid() != 0)
                {
                    //Handle Gridded Position
                    if (pDatum.GetGrid() == 52)
                    {
                        pldGrid = (gtCustomGrid)pDatum.GetCustomGrid();
                        pTopRight.SetCustomGrid(pldGrid);
                        pTopLeft.SetCustomGrid(pldGrid);
                        pBottomLeft.SetCustomGrid(pldGrid);
                        pPoint.SetCustomGrid(pldGrid);
                        if (pldGrid != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                        {
                            if (pldGrid.ReleaseObject() == 0)
                                pldGrid.Destroy();
                        }
                    }
                    else
                    {
                        pTopRight.SetGrid(pDatum.GetGrid());
                        pString = pDatum.GetZoneStr();
                        pTopRight.SetZoneStr(pString);
                        if (pString != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                        {
                            if (pString.ReleaseObject() == 0)
                                pString.Destroy();
                        }

                        pTopLeft.SetGrid(pDatum.GetGrid());
                        pString = pDatum.GetZoneStr();
                        pTopLeft.SetZoneStr(pString);
                        if (pString != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                        {
                            if (pString.ReleaseObject() == 0)
                                pString.Destroy();
                        }

                        pBottomLeft.SetGrid(pDatum.GetGrid());
                        pString = pDatum.GetZoneStr();
                        pBottomLeft.SetZoneStr(pString);
                        if (pString != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                        {
                            if (pString.ReleaseObject() == 0)
                                pString.Destroy();
                        }

                        pPoint.SetGrid(pDatum.GetGrid());
                        pString = pDatum.GetZoneStr();
                        pPoint.SetZoneStr(pString);
                        if (pString != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                        {
                            if (pString.ReleaseObject() == 0)
                                pString.Destroy();
                        }
                    }

                    //Corners
                    pTopLeft.SetEasting(gl);
                    pTopLeft.SetNorthing(gt);
                    pTopRight.SetEasting(gr);
                    pTopRight.SetNorthing(gt);
                    pBottomLeft.SetEasting(gr);
                    pBottomLeft.SetNorthing(gb);
                    //Point					
                    pPoint.SetEasting((gr - gl) * 0.5 + gl);
                    pPoint.SetNorthing((gt - gb) * 0.5 + gb);
                    //Default Custom Coordinate System
                }
                else
                {
                    //GPS Position
                    //Handle custom datum
                    if (pDatum.GetDatum() == 28)
                    {
                        pldDatum = (gtCustomDatum)pDatum.GetCustomDatum();
                        pTopLeft.SetCustomDatum(pldDatum);
                        pTopRight.SetCustomDatum(pldDatum);
                        pBottomLeft.SetCustomDatum(pldDatum);
                        pPoint.SetCustomDatum(pldDatum);
                        if (pldDatum != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                        {
                            if (pldDatum.ReleaseObject() == 0)
                                pldDatum.Destroy();
                        }
                    }
                    else
                    {
                        pTopLeft.SetDatum(pDatum.GetDatum());
                        pTopRight.SetDatum(pDatum.GetDatum());
                        pBottomLeft.SetDatum(pDatum.GetDatum());
                        pPoint.SetDatum(pDatum.GetDatum());
                    }

                    pTopLeft.SetLongitudeDecDeg(gl);
                    pTopLeft.SetLatitudeDecDeg(gt);

                    pTopRight.SetLongitudeDecDeg(gr);
                    pTopRight.SetLatitudeDecDeg(gt);

                    pBottomLeft.SetLongitudeDecDeg(gr);
                    pBottomLeft.SetLatitudeDecDeg(gb);

                    pPoint.SetLongitudeDecDeg((gr - gl) * 0.5 + gl);
                    pPoint.SetLatitudeDecDeg((gt - gb) * 0.5 + gb);

                    //Default Lat Lon
                }
                //Convert to gtPoint
                pCornerGpsPointTL = new gtPoint(iLeft, iTop);
                pCornerGpsPointTR = new gtPoint(iRight, iTop);
                pCornerGpsPoint = new gtPoint(iRight, iBottom);

                // Three screen corners paired with three map positions define the map scale. The
                // centre of the box then becomes both the drawn position and the queued position.
                m_map.SetScale(pTopLeft, pCornerGpsPointTL, pTopRight, pCornerGpsPointTR, pBottomLeft, pCornerGpsPoint);
                ThreadSetPosition(pPoint);
                if (pPoint != null)
                {
                    // Extra reference for m_pQueuedPosition, because the local reference to pPoint
                    // is released just below.
                    pPoint.AddReference();
                }

                if (m_pQueuedPosition != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                {
                    if (m_pQueuedPosition.ReleaseObject() == 0)
                        m_pQueuedPosition.Destroy();
                }
                m_pQueuedPosition = null;
                m_pQueuedPosition = pPoint;

                if (pPoint != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                {
                    if (pPoint.ReleaseObject() == 0)
                        pPoint.Destroy();
                }

                if (pCornerGpsPointTL != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                {
                    if (pCornerGpsPointTL.ReleaseObject() == 0)
                        pCornerGpsPointTL.Destroy();
                }

                if (pCornerGpsPointTR != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                {
                    if (pCornerGpsPointTR.ReleaseObject() == 0)
                        pCornerGpsPointTR.Destroy();
                }

                if (pCornerGpsPoint != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                {
                    if (pCornerGpsPoint.ReleaseObject() == 0)
                        pCornerGpsPoint.Destroy();
                }

                if (pTopLeft != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                {
                    if (pTopLeft.ReleaseObject() == 0)
                        pTopLeft.Destroy();
                }


                if (pTopRight != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                {
                    if (pTopRight.ReleaseObject() == 0)
                        pTopRight.Destroy();
                }


                if (pBottomLeft != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                {
                    if (pBottomLeft.ReleaseObject() == 0)
                        pBottomLeft.Destroy();
                }
                if (pDatum != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                {
                    if (pDatum.ReleaseObject() == 0)
                        pDatum.Destroy();
                }
            }
        }//end m_setDefaultScale

        // Private

        [return: MarshalAs(UnmanagedType.U1)]
        private bool m_getBitmapDirty()
        {
            // Dirty flags are shared with the drawing thread, so every read and write goes through
            // m_dirtyLock.
            m_dirtyLock.Lock();
            bool val = m_bitmap_dirty;
            m_dirtyLock.Unlock();
            return val;
        }//end m_getBitmapDirty

        private void m_setBitmapDirty([MarshalAs(UnmanagedType.U1)] bool v)
        {
            m_dirtyLock.Lock();
            m_bitmap_dirty = v;
            m_dirtyLock.Unlock();
        }//end m_setBitmapDirty

        [return: MarshalAs(UnmanagedType.U1)]
        private bool m_getPositionDirty()
        {
            m_dirtyLock.Lock();
            bool val = m_position_dirty;
            m_dirtyLock.Unlock();
            return val;

        }//end m_getPositionDirty

        private void m_setPositionDirty([MarshalAs(UnmanagedType.U1)] bool v)
        {
            m_dirtyLock.Lock();
            m_position_dirty = v;
            m_dirtyLock.Unlock();

        }//end m_setPositionDirty

        /// <summary>
        /// Decides what DrawToOffscreen must redo. A map flagged dirty forces full reassembly.
        /// Otherwise an unchanged segment window only marks the position dirty, and any other
        /// window marks the bitmap dirty.
        /// </summary>
        private void m_checkDirty()
        {
            // Called for its side effect of moving the modification marker. The return value is
            // ignored.
            GetDirty(); //Resets internal marker for check

            gtLayer pLayer;
            gtLayers pLayers;
            gtDrawObject pObject;
            gtIterator pObjIter, pLayerIter;	//The iterators
            gtWindow pCurrentWin; //The current win size
            gtWindow pWin;

            gtMap pMap = m_map;
            if (pMap != null && pMap.GetBitmapDirty())
            {
                m_dirtyLock.Lock();
                m_bitmap_dirty = true;
                m_dirtyLock.Unlock();
                m_map.SetBitmapDirty(false); //Reset flag
            }
            else
            {
                pCurrentWin = GetSegWin();
                pWin = m_last_seg;
                if (pWin != null && pCurrentWin != null && pWin.Compare(pCurrentWin))
                {
                    m_setPositionDirty(true);
                }
                else
                {
                    m_dirtyLock.Lock();
                    m_bitmap_dirty = true;
                    m_dirtyLock.Unlock();
                }
                if (pCurrentWin != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                {
                    if (pCurrentWin.ReleaseObject() == 0)
                        pCurrentWin.Destroy();
                }

                pLayerIter = m_layers.GetIterator();
                pLayers = m_layers;
                if (pLayers != null)
                    pLayers.Lock();
                pLayer = (gtLayer)pLayerIter.GetObject();
                pLayers = m_layers;
                if (pLayers != null)
                    pLayers.Unlock();

                if (pLayer != null)
                {
                    do
                    {
                        int iBufferMode = pLayer.GetBufferMode();
                        pLayer.Lock();
                        pObjIter = pLayer.GetIterator();
                        pObject = (gtDrawObject)pObjIter.GetObject();
                        pLayer.Unlock();
                        if (pObject != null)
                        {
                            bool bObjectDirty = false;
                            do
                            {
                                if (pObject.GetDirty() == true)
                                {
                                    bObjectDirty = true;
                                    // Stops at the first dirty object. That object keeps its
                                    // reference, which is released after the layer is marked.
                                    break;
                                }
                                if (pObject != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                                {

                                    if (pObject.ReleaseObject() == 0)
                                        pObject.Destroy();
                                }
                                pLayer.Lock();
                                pObjIter.Next();
                                pObject = (gtDrawObject)pObjIter.GetObject();
                                pLayer.Unlock();
                            } while (pObject != null);

                            if (bObjectDirty)
                            {
                                // Layers in buffer mode 2 draw directly onto the offscreen bitmap
                                // without their own buffer. A change there marks only the layer
                                // dirty, not the whole background.
                                if (iBufferMode != 2)
                                {
                                    m_dirtyLock.Lock();
                                    m_bitmap_dirty = true;
                                    m_dirtyLock.Unlock();
                                }
                                pLayer.SetDirty(true);

                                if (pObject != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                                {
                                    if (pObject.ReleaseObject() == 0)
                                        pObject.Destroy();
                                }
                            }
                        }

                        if (pObjIter != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                        {
                            if (pObjIter.ReleaseObject() == 0)
                                pObjIter.Destroy();
                        }

                        if (pLayer != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                        {
                            if (pLayer.ReleaseObject() == 0)
                                pLayer.Destroy();

                        }

                        pLayerIter.Next();
                        pLayers = m_layers;
                        if (pLayers != null)
                            pLayers.Lock();
                        pLayer = (gtLayer)pLayerIter.GetObject();
                        pLayers = m_layers;
                        if (pLayers != null)
                            pLayers.Unlock();
                    } while (pLayer != null);
                }
                if (pLayerIter != null && !System.Environment.HasShutdownStarted) //There are multiple ways to unref a FreeOnRelease object
                {
                    if (pLayerIter.ReleaseObject() == 0)
                        pLayerIter.Destroy();
                }
            } //end else
        }//end m_checkDirty
        public new void Destroy()
        {
            // Finalization is suppressed before the base teardown, so the finalizer does not
            // release the same resources a second time.
            GC.SuppressFinalize(this);
            base.Destroy();
        }

    }//end gtViewer
}//end namespace
