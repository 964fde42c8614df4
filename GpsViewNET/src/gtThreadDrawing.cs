/*
 * Runs drawing passes for one viewer through the shared thread pool and lets other threads steer
 * or abort them. Update drops this object's pending pool assignments when more than one is
 * waiting, then pipes the object to the pool under its own ID. Callback is the pass itself: it
 * applies view changes stored by Queue, draws the viewer offscreen, drains the list of draw
 * objects and signals the refresh object. m_classLock guards the shared fields and is held only
 * briefly, while m_masterLock is held across a whole pass so Close can wait for it to end.
 * DrawCallback and Close set abort state, which a running pass checks before it finishes.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
    partial class gtThreadDrawing : gtObject
    {
        /// <summary>
        /// Shared by all instances; each constructor increments it and takes the new value as its
        /// pool ID.
        /// </summary>
        static int m_threadCount = 0;
        gtRefresh m_refresh = null;
        gtViewer m_viewer = null;
        gtCriticalSection m_classLock = null;
        gtCriticalSection m_masterLock = null;
        gtAssignment m_assignment = null;
        bool m_bTerminated = false;
        /// <summary>
        /// Counts DrawCallback calls since the last reset; a pass counts as aborted only when the
        /// count exceeds 1, and both the end of Callback and Restart set it back to 0.
        /// </summary>
        int m_iAborted = 0;
        /// <summary>
        /// Interval handed to m_refresh.Start on each pass; it stays -1 until SetUpdateInterval
        /// sets it.
        /// </summary>
        int m_iUpdateInterval = -1;
        /// <summary>
        /// Pending view changes written by Queue, then applied and cleared by RunQueue; each
        /// Changed flag below marks that its value is waiting.
        /// </summary>
        gtPosition m_pPositionQueued = null;
        double m_dZoomQueued = 0;
        double m_dRotationQueued = 0;
        int m_iOffsetxQueued = 0;
        int m_iOffsetyQueued = 0;
        bool m_bOffsetxChanged = false;
        bool m_bOffsetyChanged = false;
        bool m_bZoomChanged = false;
        bool m_bRotationChanged = false;
        /// <summary>
        /// Draw objects attached by SetDrawObject; each entry carries a reference that a pass
        /// releases when it removes the entry.
        /// </summary>
        gtLinkedList paint_list;
        int m_threadID = 0;

        /*
            Constructor
        */

        public gtThreadDrawing(gtViewer viewer)
        {
            // Stays false if anything below throws, so the finally block runs DestroyObject() on a partly
            // built object.
            bool fConstruct = false;

            try
            {
                m_threadCount++;
                m_threadID = m_threadCount;

                m_refresh = new gtRefresh();
                m_viewer = null;

                // This object keeps a reference to the viewer, released in Close or when SetViewer
                // replaces it.
                if (viewer != null)
                    viewer.AddReference();

                if (m_viewer != null && Environment.HasShutdownStarted == false)
                    if (m_viewer.ReleaseObject() == 0) m_viewer.DestroyObject();

                m_viewer = viewer;
                m_assignment = null;

                m_classLock = new gtCriticalSection();
                m_masterLock = new gtCriticalSection();

                paint_list = new gtLinkedList();

                m_iAborted = 0;
                m_bTerminated = false;

                // Reopen readies the shared pool before any Update pipes work to it.
                gtThreadPool tpool = gtThreadPool.GetSingleton();
                tpool.Reopen();
                m_iUpdateInterval = -1;
                // GetSingleton hands back a reference that must be released here; once the count
                // reaches zero, DestroyObject() is called on the pool.
                if (tpool != null && Environment.HasShutdownStarted == false)
                    if (tpool.ReleaseObject() == 0) tpool.DestroyObject();

                m_pPositionQueued = null;
                m_dZoomQueued = 0;
                m_dRotationQueued = 0;
                m_iOffsetxQueued = 0;
                m_iOffsetyQueued = 0;
                m_bOffsetxChanged = false;
                m_bOffsetyChanged = false;
                m_bZoomChanged = false;
                m_bRotationChanged = false;

                fConstruct = true;

            }
            finally
            {
                if (fConstruct == false)
                    DestroyObject();
            }
        }

        public override void Callback(gtObject caller, gtObject param)
        {
            if (m_err_num != 0)
                m_clear_err0();

            /* checked object */
            gtDrawObject draw_object;
            gtViewer viewer = null;
            gtViewer new_viewer = null;

            /*  Because you need to set locks in a particular order, you need to
             *  get a reference to m_viewer, set the lock on m_classLock, retrieve the
             *  reference, and then lock m_masterLock and reassign the m_viewer pointer to
             *  the local variable.   You can remove the reference to
             *  the object you assigned, since one of them is still in place.  You should not
             *  need to worry about assinging a m_viewer pointer after you have the m_classLock
             *  unlocked, because the callback should only be called if the restart method
             *  used a foreground update.
             */

            m_classLock.Lock();
            // The reference taken here keeps the viewer alive for the whole pass, even if
            // SetViewer or Close drops this object's own reference in the meantime; it is released
            // at the end of the pass.
            new_viewer = m_viewer;
            if (new_viewer != null)
                new_viewer.AddReference();
            if (viewer != null && Environment.HasShutdownStarted == false) if (viewer.ReleaseObject() == 0) viewer.DestroyObject();
            viewer = m_viewer;
            m_classLock.Unlock();

            // Held across the whole pass, so passes never overlap and Close can wait for the
            // current one; within a pass, m_classLock is taken only inside it.
            m_masterLock.Lock();
            if (viewer != null)
            {
                m_classLock.Lock();

                // With one DrawCallback since the last reset the pass still runs; a second call
                // makes the count 2 and skips the drawing.
                bool bAbort = m_iAborted > 1;
                m_classLock.Unlock();
                if (bAbort == false)
                {
                    /* check position queue */

                    m_classLock.Lock();

                    // RunQueue expects m_classLock to be held, since it reads and clears the
                    // queued fields.
                    RunQueue();

                    m_classLock.Unlock();

                    m_refresh.DoDraw(false);       /* quickest drawing option */

                    /* Draw the objects */

                    m_classLock.Lock();
                    int iRefreshInterval = m_iUpdateInterval;
                    m_classLock.Unlock();

                    gtRefresh refresh = m_refresh;
                    if (refresh != null)
                        refresh.Start(iRefreshInterval);

                    new_viewer = m_viewer;
                    if (new_viewer != null)
                        new_viewer.DrawToOffscreen();    // Calls viewer class draw function.

                    /* unlink and set fAbortDraw to false */

                    gtCriticalSection classLock = m_classLock;

                    if (classLock != null)
                        classLock.Lock();

                    gtLinkedList list = paint_list;

                    // Walking from the last index down to 1 keeps the lower indices valid while
                    // each entry is removed; each removed object has its abort flag cleared and
                    // its list reference released.
                    if (list != null)
                    {
                        /* For each object in the list do */
                        for (int i = paint_list.Count(); i >= 1; i--)
                        {
                            /* Remove the object and set the abort draw flag to false for it */
                            draw_object = (gtDrawObject)paint_list.GetByIndex(i);
                            draw_object.SetAbortDraw(false);
                            if (draw_object != null)
                            {
                                paint_list.Remove(draw_object.GetHandle());
                                if (Environment.HasShutdownStarted == false)
                                    if (draw_object.ReleaseObject() == 0)
                                        draw_object.DestroyObject();
                            }
                        }
                    }

                    m_classLock?.Unlock();

                    gtCriticalSection buffer_lock;
                    
                    buffer_lock = m_classLock;

                    if (buffer_lock != null)
                        buffer_lock.Lock();

                    bool bThreadTerminated = m_bTerminated;

                    buffer_lock = m_classLock;

                    if (buffer_lock != null)
                        buffer_lock.Unlock();

                    // The refresh is completed only for a pass that Close has not terminated and
                    // that is not aborted; Complete gets true when a param object was passed in.
                    if (m_refresh != null && bThreadTerminated == false && GetAbort() == false)
                    {
                        byte tmp_byte;
                        if (param == null)
                            tmp_byte = 0;
                        else
                            tmp_byte = 1;

                        m_refresh.Complete((tmp_byte != 0));
                    }
                }

            }

            /* unset m_iAborted */
            m_classLock.Lock();
            // Clearing the count here lets the next pass run even after earlier abort requests.
            m_iAborted = 0;
            if (viewer != null && Environment.HasShutdownStarted == false)
                if (viewer.ReleaseObject() == 0)
                    viewer.DestroyObject();
            m_classLock.Unlock();

            /* unlock the thread */
            m_masterLock.Unlock();
        }

        public void DrawCallback()
        {
            if (m_err_num != 0)
                m_clear_err0();

            // Closing the refresh and raising the abort count under the lock means a running pass
            // sees the abort at its next GetAbort check.
            m_classLock.Lock();

            m_refresh.Close();

            m_iAborted++;

            gtDrawObject draw_object;

            {
                gtThreadPool tpool = gtThreadPool.GetSingleton();
                // Pending work is cancelled only when more than one assignment is waiting for this
                // ID.
                if (tpool.GetPendingAssignments(m_threadID) > 1)
                    tpool.CancelAssignments(m_threadID);
                if (tpool != null && Environment.HasShutdownStarted == false)
                    if (tpool.ReleaseObject() == 0) tpool.DestroyObject();
            }

            /* Abort all the Draw objects */
            draw_object = (gtDrawObject)paint_list.First();
            if (draw_object != null)
            {
                do
                {
                    draw_object.SetAbortDraw(true);
                    // The list keeps its reference; the next pass removes and releases each object.
                }
                while ((draw_object = (gtDrawObject)paint_list.Next()) != null);
            }

            m_classLock.Unlock();
        }

        public void Update(
        [MarshalAs(UnmanagedType.U1)] bool async)
        {
            if (m_err_num != 0)
                m_clear_err0();

            gtThreadPool tpool;

            tpool = gtThreadPool.GetSingleton();

            // Same rule as in DrawCallback: only a backlog of two or more assignments for this ID
            // is dropped before the new one is queued.
            if (tpool.GetPendingAssignments(m_threadID) > 1)
                tpool.CancelAssignments(m_threadID);

            if (tpool != null && Environment.HasShutdownStarted == false)
                if (tpool.ReleaseObject() == 0) tpool.DestroyObject();

            gtThreadDrawing caller;
            // When async is true the object itself is passed as the caller; otherwise null is
            // passed.
            caller = (async) ? this : null;

            gtThreadPool.SingletonPipeAsync(this, caller, m_threadID);
        }

        public override void Close()
        {
            if (m_err_num != 0) m_clear_err0();
            /* Abort the thread pipe assignment */

            /* Abort the async update */

            m_classLock.Lock();

            if (m_refresh != null)
                m_refresh.Close();

            if (m_viewer != null)
                m_viewer.SetAbortDraw(true);

            // Set under the lock so that a pass still running skips m_refresh.Complete.
            m_bTerminated = true;

            /* Abort all the Draw objects */
            gtDrawObject draw_object = (gtDrawObject)paint_list.First();
            if (draw_object != null)
            {
                do
                {
                    // Each draw object is told to abort, and the reference held for it in the list
                    // is released.
                    draw_object.SetAbortDraw(true);
                    if (draw_object != null && Environment.HasShutdownStarted == false)
                        if (draw_object.ReleaseObject() == 0)
                            draw_object.DestroyObject();
                }
                while ((draw_object = (gtDrawObject)paint_list.Next()) != null);
            }
            m_classLock.Unlock();

            if (m_viewer != null && Environment.HasShutdownStarted == false)
            {
                if (m_viewer.ReleaseObject() == 0) m_viewer.DestroyObject();
                m_viewer = null;
            }

            gtThreadPool tpool;
            tpool = gtThreadPool.GetSingleton();
            // Unlike Update, this cancels every assignment for this ID, whatever the count.
            tpool.CancelAssignments(m_threadID);

            if (tpool != null && Environment.HasShutdownStarted == false)
                if (tpool.ReleaseObject() == 0) tpool.DestroyObject();

            /* Wait for a running callback to finish, doing the text work it hands to this thread */
            while (!Monitor.TryEnter(m_masterLock, 10))
                m_refresh.RunText();
            m_masterLock.Unlock();
        }

        /// <summary>
        /// Does text work of a pass on the map control's thread (gtRefresh.OnControlThread); false
        /// when the caller is to do it.
        /// </summary>
        public bool OnControlThread(Action work)
        {
            return m_refresh.OnControlThread(work);
        }

        public void SetDrawObject(gtDrawObject draw_object)
        {
            if (m_err_num != 0)
                m_clear_err0();

            m_classLock.Lock();
            // Inserts under the class lock, which a running pass also holds while it drains the
            // list.
            paint_list.Insert(draw_object, -1, false);
            m_classLock.Unlock();
        }

        public void RemoveDrawObject(gtDrawObject draw_object)
        {
            m_classLock.Lock();
            draw_object.SetAbortDraw(false);
            if (draw_object != null)
            {
                paint_list.Remove(draw_object.GetHandle());
            }
            m_classLock.Unlock();
        }

        public gtRefresh GetRefreshObject()
        {
            if (m_err_num != 0)
                m_clear_err0();
            gtRefresh refresh = m_refresh;
            // The caller receives one added reference and must release it.
            if (refresh != null)
                refresh.AddReference();
            return m_refresh;
        }

        public void SetViewer(gtViewer viewer)
        {
            if (m_err_num != 0) m_clear_err0();
            /*  The order in which you make the next 3 calls is important, or you
             *  could run into a deadlock!  Lock comes first, then add reference,
             *  then release.
             */
            m_classLock.Lock();

            // Adding before releasing keeps the viewer alive when the same viewer is passed again.
            if (viewer != null) viewer.AddReference();
            if (m_viewer != null && Environment.HasShutdownStarted == false) if (m_viewer.ReleaseObject() == 0) m_viewer.DestroyObject();
            m_viewer = null;

            m_viewer = viewer;
            m_classLock.Unlock();
        }

        public void Lock()
        {
            if (m_err_num != 0)
                m_clear_err0();

            m_classLock.Lock();
        }

        public void Unlock()
        {
            if (m_err_num != 0)
                m_clear_err0();

            m_classLock.Unlock();
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool GetAbort()
        {
            m_classLock.Lock();
            // True only after two or more DrawCallback calls since the last reset.
            bool bAbort = m_iAborted > 1;
            m_classLock.Unlock();
            return (bAbort ? 1 : 0) != 0;
        }

        public void DoDraw(
        [MarshalAs(UnmanagedType.U1)] bool v)
        {
            m_refresh.DoDraw(v);
        }

        public void Restart()
        {
            if (m_err_num != 0)
                m_clear_err0();

            // Clears both the abort count and the terminated flag, so later passes can reach
            // m_refresh.Complete again.
            m_classLock.Lock();

            /* Reset variables */
            m_iAborted = 0;
            m_bTerminated = false;

            m_classLock.Unlock();
        }

        /*
            type = 0 position
            type = 1 zoom
            type = 2 rotation
            type = 3 offsetx
            type = 4 offsety
        */
        public void Queue(
        int type,
        int iValue,
        double dValue,
        gtPosition gtValue)
        {
            m_classLock.Lock();
            // A later call of the same type overwrites the earlier value, so only the last one
            // reaches the viewer; an unknown type is ignored.
            switch (type)
            {
                case 0:
                    // The queue takes its own reference to the position, released when the
                    // position is replaced or by RunQueue.
                    if (gtValue != null)
                        gtValue.AddReference();
                    if (m_pPositionQueued != null && Environment.HasShutdownStarted == false)
                        if (m_pPositionQueued.ReleaseObject() == 0)
                            m_pPositionQueued.DestroyObject();
                    m_pPositionQueued = null;
                    m_pPositionQueued = gtValue;
                    break;

                case 1:
                    m_bZoomChanged = true;
                    m_dZoomQueued = dValue;
                    break;

                case 2:
                    m_bRotationChanged = true;
                    m_dRotationQueued = dValue;
                    break;

                case 3:
                    m_bOffsetxChanged = true;
                    m_iOffsetxQueued = iValue;
                    break;

                case 4:
                    m_bOffsetyChanged = true;
                    m_iOffsetyQueued = iValue;
                    break;
            }
            m_classLock.Unlock();
        }

        public void RunQueue()
        {
            gtViewer viewer = m_viewer;

            // While no viewer is set, nothing is applied or cleared, so the queued changes wait
            // for a later pass.
            if (viewer != null)
            {
                // Changes are applied in this order: rotation, zoom, X offset, Y offset, then
                // position.
                if (m_bRotationChanged == true)
                    viewer.ThreadSetRotationDeg(m_dRotationQueued);

                if (m_bZoomChanged == true)
                    m_viewer.ThreadSetZoom(m_dZoomQueued);

                if (m_bOffsetxChanged == true)
                    m_viewer.ThreadSetOffsetX(m_iOffsetxQueued);

                if (m_bOffsetyChanged == true)
                    m_viewer.ThreadSetOffsetY(m_iOffsetyQueued);

                if (m_pPositionQueued != null)
                    m_viewer.ThreadSetPosition(m_pPositionQueued);

                // The flags are cleared so that each queued change is applied only once.
                m_bRotationChanged = false;
                m_bZoomChanged = false;
                m_bOffsetxChanged = false;
                m_bOffsetyChanged = false;

                if (m_pPositionQueued != null && Environment.HasShutdownStarted == false)
                {
                    if (m_pPositionQueued.ReleaseObject() == 0) m_pPositionQueued.DestroyObject();
                    m_pPositionQueued = null;
                }
            }

        }

        public int GetUpdateInterval()
        {
            int iParam;

            m_classLock.Lock();
            iParam = m_iUpdateInterval;
            m_classLock.Unlock();

            return iParam;
        }

        public void SetUpdateInterval(int v)
        {
            m_classLock.Lock();
            m_iUpdateInterval = v;
            m_classLock.Unlock();
        }

        public void DestroyThreadDrawing()
        {
            GC.SuppressFinalize(this);
            this.Finalize();
        }
    }
}
