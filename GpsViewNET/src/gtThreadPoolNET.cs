/*
 * Runs callbacks on a pool of gtWorker threads, with an optional process-wide singleton. Requests
 * become gtAssignment objects kept in m_listAssignments, and workers in m_listWorkers pull them
 * through GetNextAssignment; m_pCriticalSection guards both lists. An assignment may carry a
 * pipeline id, with -1 meaning none. A queued pipeline assignment is handed out only while no
 * worker runs that pipeline, and a pipeline made exclusive gets its own worker with a private
 * queue. References taken from GetSingleton, Enqueue and the lists are dropped with ReleaseObject
 * and destroyed at zero, except once process shutdown has begun.
 */
using System;
using Microsoft.Win32;
using GpsToolsNET;


namespace GpsViewNET {
  partial class gtThreadPool : gtObject {
    /// <summary>
    /// Starts with 10 worker threads at most, pipeline ids from 1024 and a 30000 ms idle life span;
    /// if any step throws, DestroyObject() runs from the finally block.
    /// </summary>
    public gtThreadPool () {
      // exit turns true only after every field is set, so DestroyObject runs in finally only when
      // a step threw; the exception still propagates.
      bool exit = false;
      try {
        m_bClosed = false;
        m_listWorkers = new gtLinkedListEx ();
        m_listAssignments = new gtLinkedListEx ();
        m_nMaximumThreadCount = 10;
        m_pCriticalSection = new gtCriticalSection ();
        m_pipeline_counter = 1024;
        m_nWorkerLifeSpan = 30000;
        exit = true;
      } finally {
        if (!exit) DestroyObject ();
      }
    }
    //closes working threads and releases queues
    public override void Close () {
      if (m_err_num!=0) m_clear_err0 ();

      // The assignment list is closed and m_bClosed set under the lock. The workers are closed
      // after the lock is released, because a worker inside GetNextAssignment needs this same lock
      // to return.
      m_pCriticalSection.Lock ();
      m_listAssignments.Close ();
      m_bClosed = true;
      m_pCriticalSection.Unlock ();

      m_listWorkers.CloseItems ();

      m_listWorkers.Close ();
    }

    #region static members
    /// <summary>
    /// Creates the pool on the first call unless Dispose has run, and adds one reference on every
    /// call, which the caller must release. Once Dispose has cleared m_singleton, m_disposed stops
    /// re-creation and this returns null.
    /// </summary>
    static public gtThreadPool GetSingleton ()
    {
      if ((m_singleton == null)&&(!m_disposed))
        m_singleton = new gtThreadPool ();
      if (m_singleton != null)
        m_singleton.AddReference ();

      return m_singleton;
    }
    //person who created singleton should call Dispose to destroy instance
    static public void Dispose ()
    {
      // m_disposed makes this run only once. It closes the pool, then drops the singleton's own
      // reference and finalizes it at zero. During process shutdown the release is skipped and
      // m_singleton stays set.
      if ((m_singleton != null)&&(!m_disposed)) {
        m_disposed = true;

        m_singleton.Close ();
        if ((m_singleton != null)&&(!Environment.HasShutdownStarted)) {
          if (m_singleton.ReleaseObject ()==0) {
            gtThreadPool singleton = m_singleton;
            if (singleton!=null) {
              GC.SuppressFinalize (singleton);
              singleton.Finalize ();
            }
          }
          m_singleton = null;
        }
      }
    }

    //puts request to singleton thread pool queue, for asynchronous execution at arbitrary worker thread
    static public void SingletonEnqueueAsync (gtObject callback, gtObject param) {
      // Releases the assignment and singleton references this call took before it returns, so the
      // caller keeps no handle to wait on this request. A null singleton makes the call do
      // nothing.
      gtThreadPool singleton = GetSingleton ();
      gtAssignment assignment;
      if (singleton!=null)
        assignment = singleton.Enqueue (callback, param);
      else
        assignment = null;
      if ((assignment!=null)&&(!Environment.HasShutdownStarted))
        if (assignment.ReleaseObject ()==0)
          assignment.DestroyObject ();

      if ((singleton!=null)&&(!Environment.HasShutdownStarted))
        if (singleton.ReleaseObject ()==0) {
          GC.SuppressFinalize (singleton);
          singleton.Finalize ();
        }
    }

    //puts request to singleton thread pool queue, for asynchronous execution at arbitrary worker thread
    //guarantees that a worker is created and assigned (in case maximum thread limit is exceeded)
    static public void SingletonForceAsync (gtObject callback, gtObject param) {
      gtThreadPool singleton = GetSingleton ();
      gtAssignment assignment;
      if (singleton!=null)
        assignment = singleton.Force (callback, param);
      else
        assignment = null;
      if ((assignment!=null)&&(!Environment.HasShutdownStarted))
        if (assignment.ReleaseObject ()==0)
          assignment.DestroyObject ();

      if ((singleton!=null)&&(!Environment.HasShutdownStarted))
        if (singleton.ReleaseObject ()==0) {
          GC.SuppressFinalize (singleton);
          singleton.Finalize ();
        }
    }

    //puts request to singleton thread pool queue, for pipelined execution
    static public void SingletonPipeAsync (gtObject callback, gtObject param, int iPipeline) {
      gtThreadPool singleton = GetSingleton ();
      gtAssignment assignment;
      if (singleton!=null)
        assignment = singleton.Enqueue (callback, param, iPipeline);
      else
        assignment = null;
      if ((singleton!=null)&&(!Environment.HasShutdownStarted))
        if (singleton.ReleaseObject ()==0) {
          GC.SuppressFinalize (singleton);
          singleton.Finalize ();
        }
      if ((assignment!=null)&&(!Environment.HasShutdownStarted))
        if (assignment.ReleaseObject ()==0)
          assignment.DestroyObject ();
    }
    /// <summary>
    /// Blocks on the assignment's completion event, then releases the event, the singleton and the
    /// assignment. It does not wait when the singleton or the assignment is null. CancelAssignments
    /// sets the same event, so cancelling the pipeline also ends the wait.
    /// </summary>
    static public void SingletonPipeAndWait (gtObject callback, gtObject param, int iPipeline) {
      gtAssignment assignment;
      gtThreadPool singleton = GetSingleton ();
      if (singleton!=null)
        assignment = singleton.Enqueue (callback, param, iPipeline);
      else
        assignment = null;

      gtEvent pEvent;
      if (assignment!=null)
        pEvent = assignment.GetCompletionEvent ();
      else
        pEvent = null;
      if (pEvent!=null) {
        pEvent.Wait ();
        if ((pEvent!=null)&&(!Environment.HasShutdownStarted))
          if (pEvent.ReleaseObject ()==0)
            pEvent.DestroyObject ();
      }

      if ((singleton!=null)&&(!Environment.HasShutdownStarted))
        if (singleton.ReleaseObject ()==0) {
          GC.SuppressFinalize (singleton);
          singleton.Finalize ();
        }
      if ((assignment!=null)&&(!Environment.HasShutdownStarted))
        if (assignment.ReleaseObject ()==0)
          assignment.DestroyObject ();
    }
    #endregion

    /// <summary>
    /// Pipeline -1 means the request belongs to no pipeline.
    /// </summary>
    public gtAssignment Force (gtObject callback) {
      return Force (callback, null, -1);
    }
    public gtAssignment Force (gtObject callback, gtObject parameter) {
      return Force (callback, parameter, -1);
    }

    public gtAssignment Enqueue (gtObject callback) {
      return Enqueue (callback, null, -1);
    }
    public gtAssignment Enqueue (gtObject callback, gtObject parameter) {
      return Enqueue (callback, parameter, -1);
    }

    /// <summary>
    /// Only workers created afterwards get the new value, because m_spawn_worker and m_execute copy
    /// it into each worker when they make it.
    /// </summary>
    public void SetWorkerLifeSpan (int life_span) {
      if (m_err_num!=0) m_clear_err0 ();
      m_nWorkerLifeSpan = life_span;
    }
    public int GetWorkerLifeSpan () {
      if (m_err_num!=0) m_clear_err0 ();
      return m_nWorkerLifeSpan;
    }

    /// <summary>
    /// Under the lock, reuses a worker already bound to pipeline or spawns one without waking it,
    /// then drops the local reference while m_listWorkers keeps the worker. From then on m_execute
    /// sends that pipeline's assignments to the worker's own queue. A pipeline of -1 is ignored.
    /// </summary>
    public void MakePipelineExclusive (int pipeline) {
      if (m_err_num!=0) m_clear_err0 ();
      if (pipeline!=-1) {
        m_pCriticalSection.Lock ();
        gtWorker worker = m_find_exclusive_worker (pipeline);
        if (worker==null)
          worker = m_spawn_worker (false, pipeline);
        if ((worker!=null)&&(!Environment.HasShutdownStarted))
          if (worker.ReleaseObject ()==0)
            worker.FinalizeNow ();

        m_pCriticalSection.Unlock ();
      }
    }
    
    public int GetMaximumThreadCount () {
      if (m_err_num!=0) m_clear_err0 ();
      return m_nMaximumThreadCount;
    }

    /// <summary>
    /// The read and the increment happen under the lock, so concurrent callers get distinct ids:
    /// the first call returns 1024 and the next returns 1025.
    /// </summary>
    public int GetNewPipeline () {
      m_pCriticalSection.Lock ();
      int i = m_pipeline_counter;
      m_pipeline_counter = i+1;
      m_pCriticalSection.Unlock ();
      return i;
    }

    /// <summary>
    /// Clears only m_bClosed; the lists stay as Close left them.
    /// </summary>
    public void Reopen () {
      if (m_err_num!=0) m_clear_err0 ();
      m_bClosed = false;
    }
    /// <summary>
    /// Scans the queue from its head and takes the first assignment whose pipeline no worker is
    /// running; -1 is never busy. Example: with queue [A on 5, B on 5, C on -1] and a worker
    /// running pipeline 5, A and B are skipped and C is returned. The caller gets an added
    /// reference and the item leaves the queue; null means the queue is empty or every item is
    /// held.
    /// </summary>
    public gtAssignment GetNextAssignment () {
      if (m_err_num!=0) m_clear_err0 ();
      
      m_pCriticalSection.Lock ();
      gtAssignment assignment;
      gtAssignment assignment_alt = null;
      // The list counts from 0.
      for (int i = 0, ie = m_listAssignments.Count ();(assignment_alt==null)&&(i<ie);++i) {
        assignment = (gtAssignment)m_listAssignments.GetByIndex (i);
        if (assignment!=null) {
          if (!m_pipeline_busy (assignment.GetPipeline ())) {
            assignment.AddReference ();
            assignment_alt = assignment;
          }
          // Drops the reference GetByIndex returned; the chosen item keeps the one added above.
          if ((assignment!=null)&&(!Environment.HasShutdownStarted))
            if (assignment.ReleaseObject ()==0)
              assignment.DestroyObject ();
        }
      }
               
      if (assignment_alt!=null)
        m_listAssignments.Remove (assignment_alt.GetHandle ());
      
      m_pCriticalSection.Unlock ();
      return assignment_alt;
    }
    /// <summary>
    /// Includes workers whose loop has ended until RemoveDeadWorkers takes them out.
    /// </summary>
    public int GetWorkerCount () {
      if (m_err_num!=0) m_clear_err0 ();
      m_pCriticalSection.Lock ();
      int count = m_listWorkers.Count ();
      m_pCriticalSection.Unlock ();
      return count;
    }
    /// <summary>
    /// m_clean_pool takes the same lock again, so the lock must allow re-entry from the same
    /// thread.
    /// </summary>
    public void RemoveDeadWorkers () {
      if (m_err_num!=0) m_clear_err0 ();
      m_pCriticalSection.Lock ();
      m_clean_pool ();
      m_pCriticalSection.Unlock ();
    }
    /// <summary>
    /// Removes every queued assignment of iPipeline, sets its completion event so waiters such as
    /// SingletonPipeAndWait wake, and marks it cancelled. i advances only when nothing was removed,
    /// because removal moves the next item into slot i. Assignments a worker has already taken are
    /// not touched, and -1 is ignored.
    /// </summary>
    public void CancelAssignments (int iPipeline) {
      if (m_err_num!=0) m_clear_err0 ();
      if (iPipeline!=-1) {
        m_pCriticalSection.Lock ();
        gtAssignment assignment;
        gtEvent pEvent;
        for (int i = 0; i<m_listAssignments.Count ();) {
          assignment = (gtAssignment)m_listAssignments.GetByIndex (i);
          if (assignment.GetPipeline ()==iPipeline) {
            if (assignment!=null)
              m_listAssignments.Remove (assignment.GetHandle ());
            pEvent = assignment.GetCompletionEvent ();
            pEvent.Set ();
            if ((pEvent!=null)&&(!Environment.HasShutdownStarted))
              if (pEvent.ReleaseObject ()==0)
                pEvent.DestroyObject ();
            assignment.SetCanceled (true);
          } else
            ++i;
          if ((assignment!=null)&&(!Environment.HasShutdownStarted))
            if (assignment.ReleaseObject ()==0)
              assignment.DestroyObject ();
        }
        m_pCriticalSection.Unlock ();
      }
    }
    /// <summary>
    /// Counts only queued assignments, not running ones. There is no -1 check, so passing -1 counts
    /// the assignments that have no pipeline.
    /// </summary>
    public int GetPendingAssignments (int iPipeline) {
      if (m_err_num!=0) m_clear_err0 ();
      gtAssignment assignment;
      int result = 0;
      m_pCriticalSection.Lock ();
      for (int i = 0, ie = m_listAssignments.Count ();i<ie;++i) {
        assignment = (gtAssignment)m_listAssignments.GetByIndex (i);
        if (assignment.GetPipeline ()==iPipeline)
          ++result;
        if ((assignment!=null)&&(!Environment.HasShutdownStarted))
          if (assignment.ReleaseObject ()==0)
            assignment.DestroyObject ();
      }
      m_pCriticalSection.Unlock ();
      return result;
    }
    /// <summary>
    /// True only while a worker is running an assignment of iPipeline; queued ones do not count,
    /// and -1 gives false.
    /// </summary>
    public bool IsPipelineBusy (int iPipeline) {
      if (m_err_num!=0) m_clear_err0 ();
      bool result = false;
      m_pCriticalSection.Lock ();
      if (iPipeline!=-1)
        result = m_pipeline_busy (iPipeline);
      m_pCriticalSection.Unlock ();
      return result;
    }

    #region privates
    gtWorker m_spawn_worker (bool pending_assignment) {
      return m_spawn_worker (pending_assignment, -1);
    }
    /// <summary>
    /// Called with the pool lock held. Copies the life span, can wake the worker to pull pending
    /// work, starts its thread and appends it to m_listWorkers; the returned reference belongs to
    /// the caller.
    /// </summary>
    gtWorker m_spawn_worker (bool pending_assignment, int exclusive_pipline) {
      if (m_err_num!=0) m_clear_err0 ();
      gtWorker worker = new gtWorker (this, exclusive_pipline);
      worker.SetLifeSpan (m_nWorkerLifeSpan);
      if (pending_assignment)
        worker.AssignPending ();

      worker.Open ();
      m_listWorkers.Insert (worker, -1, false);
      return worker;
    }
    /// <summary>
    /// Dispatches under the pool lock. A pipeline with an exclusive worker goes straight to that
    /// worker's queue. A pipeline some worker is already running is only queued, and no worker is
    /// woken. That worker clears its current assignment before it calls GetNextAssignment again, so
    /// the held item becomes free then. Every other request is queued, and a passive, alive worker
    /// bound to no pipeline is woken, or a new worker is made.
    /// </summary>
    void m_execute (gtAssignment assignment, bool force) {
      if (m_err_num!=0) m_clear_err0 ();
      m_pCriticalSection.Lock ();
      gtWorker worker;
      gtWorker worker_alt = null;
      bool handled = false;
      int iPipeline = assignment.GetPipeline ();
      if (iPipeline!=-1) {
        worker = m_find_exclusive_worker (iPipeline);
        if (worker!=null) {
          worker.AssignExclusive (assignment);
          if ((worker!=null)&&(!Environment.HasShutdownStarted))
            if (worker.ReleaseObject ()==0)
              worker.FinalizeNow ();

          handled = true;
        } else
          if (m_pipeline_busy (iPipeline)) {
            m_listAssignments.Insert (assignment, -1, false);
            handled = true;
          }

      }
      if (!handled) {
        worker_alt = null;

        //place assignment in a queue
        m_listAssignments.Insert (assignment, -1, false);
        //try to loacte a passive worker to assign the request.
        //there might be a situation when we found passive worker, but in a few ms after we'll find there are no more passive workers.
        //so we will make a worker's pool as large as needed, but not large than m_nMaximumThreadCount to compensate this situation.
        //this guarantees threadless queue of requests
        //at the end of worker execution it will check if queue is not empty
        //if empty, the workers goes asleep until new request initiates execution
        for (int i = 0, ie = m_listWorkers.GetLength ();(worker_alt==null)&&(i<ie);++i) {
          worker = (gtWorker)m_listWorkers.GetByIndex (i);
          worker.Lock ();
          if ((worker.IsPassive ())&&
              (worker.IsAlive ())&&
              (worker.GetExclusiveToPipeline ()==-1)) {
            if (worker!=null)
              worker.AddReference ();

            worker_alt = worker;
            worker.Lock ();
          }
          worker.Unlock ();
          if ((worker!=null)&&(!Environment.HasShutdownStarted))
            if (worker.ReleaseObject ()==0)
              worker.FinalizeNow ();
        }
        if (worker_alt==null) {
          //it appears we have not found true passive worker now, so we'd try to create a new one, yet within the limit
          if (force||(m_listWorkers.GetLength ()<m_nMaximumThreadCount)) {
            if (m_err_num!=0) m_clear_err0 ();

            worker_alt = new gtWorker (this, -1);
            worker_alt.SetLifeSpan (m_nWorkerLifeSpan);
            worker_alt.AssignPending ();
            worker_alt.Open ();
            m_listWorkers.Insert (worker_alt, -1, false);
            if (worker_alt!=null)
              worker_alt.Lock ();
          }
        }

        //if assigned some passive worker (or a new one), make him eager
        if (worker_alt!=null) {
          // Wakes the chosen or new worker's loop so that it calls GetNextAssignment and finds the
          // queued request.
          worker_alt.AssignPending ();
          worker_alt.Unlock ();
          if ((worker_alt!=null)&&(!Environment.HasShutdownStarted))
            if (worker_alt.ReleaseObject ()==0)
              worker_alt.FinalizeNow ();
        }
      }

      m_pCriticalSection.Unlock ();
    }

    /// <summary>
    /// Closes workers whose loop has ended and removes them from the list. --i keeps i on the slot
    /// the next worker moved into. Example: with [W0 alive, W1 stopped, W2 alive], W1 goes at i=1,
    /// i drops to 0, and ++i returns it to 1, which now holds W2.
    /// </summary>
    void m_clean_pool () {
      m_pCriticalSection.Lock ();
      gtWorker worker;
      for (int i = 0; i<m_listWorkers.Count (); ++i) {
        worker = (gtWorker)m_listWorkers.GetByIndex (i);
        if (!worker.IsAlive ()) {
          worker.Close ();
          if (worker!=null)
            m_listWorkers.Remove (worker.GetHandle ());
          --i;
        }
        if ((worker!=null)&&(!Environment.HasShutdownStarted))
          if (worker.ReleaseObject ()==0)
            worker.FinalizeNow ();
      }
      m_pCriticalSection.Unlock ();
    }

    /// <summary>
    /// Returns the first worker bound to pipeline, still holding the reference GetByIndex gave, for
    /// the caller to release; references to other workers are dropped on the way. A pipeline of -1
    /// gives null.
    /// </summary>
    gtWorker m_find_exclusive_worker (int pipeline) {
      gtWorker worker = null;
      if (pipeline!=-1)
        for (int i = 0, ie = m_listWorkers.Count ();i<ie;++i) {
          worker = (gtWorker)m_listWorkers.GetByIndex (i);
          if (worker.GetExclusiveToPipeline ()==pipeline)
            break;

          if ((worker!=null)&&(!Environment.HasShutdownStarted)) {
            if (worker.ReleaseObject ()==0)
              worker.FinalizeNow ();

            worker = null;
          }
        }

      return worker;
    }
    /// <summary>
    /// Called with the pool lock held; stops at the first worker whose active pipeline matches.
    /// </summary>
    bool m_pipeline_busy (int pipeline) {
      bool result = false;
      if (pipeline!=-1) {
        gtWorker worker;
        for (int i = 0, ie = m_listWorkers.Count (); !result&&(i<ie);++i) {
          worker = (gtWorker)m_listWorkers.GetByIndex (i);
          if (worker.GetActivePipeline ()==pipeline)
            result = true;
          if ((worker!=null)&&(!Environment.HasShutdownStarted))
            if (worker.ReleaseObject ()==0)
              worker.FinalizeNow ();
        }
      }
      return result;
    }
    #endregion

    #region privates
    /// <summary>
    /// Copied into each new worker as its wait time in milliseconds.
    /// </summary>
    int m_nWorkerLifeSpan;
    gtLinkedListEx m_listWorkers;
    /// <summary>
    /// Shared queue of assignments no worker has taken yet, in arrival order.
    /// </summary>
    gtLinkedListEx m_listAssignments;
    bool m_bClosed;
    gtCriticalSection m_pCriticalSection;
    int m_nMaximumThreadCount;
    /// <summary>
    /// The next id GetNewPipeline hands out.
    /// </summary>
    int m_pipeline_counter;
    #endregion

    #region static privates
    /// <summary>
    /// Set when Dispose runs, so GetSingleton never builds a second pool.
    /// </summary>
    static gtThreadPool m_singleton;
    static bool m_disposed;
    #endregion

    public void FinalizeNow () {
      GC.SuppressFinalize (this);
      Finalize ();
    }
  }
}
