/*
 * Runs one pool worker. A gtThread calls Callback, which enters m_worker_thread: a loop that
 * sleeps on m_evLock and wakes when AssignPending or AssignExclusive sets it. A worker bound to no
 * pipeline waits at most m_nLifeSpan milliseconds, ends if it is still passive after a timeout,
 * and otherwise pulls assignments from its pool until GetNextAssignment returns null. A worker
 * bound to a pipeline waits without limit and drains its own FIFO queue. The pool reads m_bPassive
 * and m_pCurrentAssignment under m_pCriticalSection through IsPassive and GetActivePipeline.
 */
using System;
using Microsoft.Win32;
using GpsToolsNET;


namespace GpsViewNET {
  class gtWorker : gtObject {
    public gtWorker (gtThreadPool pool) {
      bool exit = false;
      try {
        m_init (pool, -1);
        exit = true;
      } finally {
        if (!exit) DestroyObject ();
      }
    }
    /// <summary>
    /// A pipeline of -1 makes a general worker; any other value binds the worker to that pipeline,
    /// with no life span timeout.
    /// </summary>
    public gtWorker (gtThreadPool pool, int pipeline) {
      bool exit = false;
      try {
        m_init (pool, pipeline);
        exit = true;
      } finally {
        if (!exit) DestroyObject ();
      }
    }
    /// <summary>
    /// Adds a reference for the caller, who must release it.
    /// </summary>
    public gtAssignment GetCurrentAssignment () {
      if (m_err_num!=0) m_clear_err0 ();

      m_pCriticalSection.Lock ();
      gtAssignment assignment = m_pCurrentAssignment;
      if (assignment!=null) assignment.AddReference ();
      m_pCriticalSection.Unlock ();

      return assignment;
    }
    public bool IsPassive () {
      if (m_err_num!=0) m_clear_err0 ();

      m_pCriticalSection.Lock ();
      bool result = m_bPassive;
      m_pCriticalSection.Unlock ();
      return result;
    }
    /// <summary>
    /// How long, in milliseconds, a worker of no pipeline waits for work before it ends.
    /// </summary>
    public void SetLifeSpan (int life_span) {
      // m_nLifeSpan is read at every wait, so a new value applies from the worker's next wait.
      if (m_err_num!=0) m_clear_err0 ();
      m_nLifeSpan = life_span;
    }

    /// <summary>
    /// Wakes the worker to take the pool's pending assignments.
    /// </summary>
    public void AssignPending () {
      // m_bPassive is cleared before the event is set, so the pool's IsPassive check stops
      // choosing this worker at once.
      if (m_err_num!=0) m_clear_err0 ();
      m_pCriticalSection.Lock ();
      m_bPassive = false;
      m_pCriticalSection.Unlock ();
      m_evLock.Set ();
    }

    /// <summary>
    /// Queues an assignment of the worker's own pipeline and wakes it; the queue takes a
    /// reference.
    /// </summary>
    public void AssignExclusive (gtAssignment assignment) {
      if (m_err_num!=0) m_clear_err0 ();
      m_pCriticalSection.Lock ();
      m_pExclusiveQueue.Insert (assignment);
      m_bPassive = false;
      m_pCriticalSection.Unlock ();
      m_evLock.Set ();
    }

    public int GetLifeSpan () {
      if (m_err_num!=0) m_clear_err0 ();

      return m_nLifeSpan;
    }
    public int GetExclusiveToPipeline () {
      if (m_err_num!=0) m_clear_err0 ();

      m_pCriticalSection.Lock ();
      int pipeline = m_nExclusiveToPipeline;
      m_pCriticalSection.Unlock ();
      return pipeline;
    }
    /// <summary>
    /// Gives -1 while the worker is passive or between assignments, when m_pCurrentAssignment is
    /// null; the pool's m_pipeline_busy depends on this.
    /// </summary>
    public int GetActivePipeline () {
      if (m_err_num!=0) m_clear_err0 ();

      int assignment_pipeline = -1;
      m_pCriticalSection.Lock ();
      if (m_bPassive)
        assignment_pipeline = -1;
      else {
        gtAssignment assignment = m_pCurrentAssignment;
        if (assignment!=null)
          assignment_pipeline = assignment.GetPipeline ();
      }
      m_pCriticalSection.Unlock ();

      return assignment_pipeline;
    }
    public bool IsAlive () {
      if (m_err_num!=0) m_clear_err0 ();

      m_pCriticalSection.Lock ();
      bool result = m_bAlive;
      m_pCriticalSection.Unlock ();
      return result;
    }
    public bool IsOpened () {
      // Reports m_bAlive, as IsAlive does.
      if (m_err_num!=0) m_clear_err0 ();

      m_pCriticalSection.Lock ();
      bool result = m_bAlive;
      m_pCriticalSection.Unlock ();
      return result;
    }
    /// <summary>
    /// A second Open while alive does nothing, so the thread starts only once.
    /// </summary>
    public void Open () {
      if (m_err_num!=0) m_clear_err0 ();

      m_pCriticalSection.Lock ();
      if (!m_bAlive) {
        m_bAlive = true;
        m_pThread.Open (this, null);
      }
      m_pCriticalSection.Unlock ();
    }
    /// <summary>
    /// m_bAlive is cleared under the lock and the event is set after unlocking, so a waiting loop
    /// wakes, sees false and leaves before the thread is closed. The current assignment is then
    /// closed and released, and the queued exclusive work is closed. The pool reference is released
    /// even when the worker was not alive, and m_pThreadPool is set to null so a later Close skips
    /// it.
    /// </summary>
    public override void Close () {
      if (m_err_num!=0) m_clear_err0 ();

      gtThreadPool threadpool;
      m_pCriticalSection.Lock ();
      if (m_bAlive) {
        m_bAlive = false;
        m_pCriticalSection.Unlock ();

        m_evLock.Set ();
        m_pThread.Close ();

        gtAssignment assignment;
        assignment = m_pCurrentAssignment;
        if (assignment!=null) {
          assignment.Close ();
          if ((m_pCurrentAssignment!=null)&&(!Environment.HasShutdownStarted)) {
            if (m_pCurrentAssignment.ReleaseObject ()==0) {
              assignment = m_pCurrentAssignment;
              if (assignment!=null)
                assignment.DestroyObject ();
            }
            m_pCurrentAssignment = null;
          }
        }
        m_pExclusiveQueue.CloseItems ();
        m_pExclusiveQueue.Close ();
      } else
        m_pCriticalSection.Unlock ();

      if ((m_pThreadPool!=null)&&(!Environment.HasShutdownStarted)) {
        if (m_pThreadPool.ReleaseObject ()==0) {
          threadpool = m_pThreadPool;
          if (threadpool!=null)
            threadpool.FinalizeNow ();
        }
        m_pThreadPool = null;
      }
    }

    /// <summary>
    /// Runs the loop only for calls that come from this worker's own gtThread.
    /// </summary>
    public override void Callback (gtObject caller, gtObject param) {
      if (m_err_num!=0) m_clear_err0 ();
      if (ReferenceEquals (caller, m_pThread))
        m_worker_thread ();
    }

    /// <summary>
    /// Lets the pool hold this lock while it checks IsPassive, IsAlive and GetExclusiveToPipeline
    /// together.
    /// </summary>
    public void Lock () {
      m_pCriticalSection.Lock ();
    }
    public void Unlock () {
      m_pCriticalSection.Unlock ();
    }

    #region privates
    void m_init (gtThreadPool threadPool, int pipeline) {
      m_pThreadPool = null;
      m_pCurrentAssignment = null;

      // The worker holds a reference on its pool; Close releases it.
      if (threadPool!=null)
        threadPool.AddReference ();

      if ((m_pThreadPool!=null)&&(!Environment.HasShutdownStarted))
        if (m_pThreadPool.ReleaseObject ()==0) {
          gtThreadPool thread_pool = m_pThreadPool;
          if (thread_pool!=null)
            thread_pool.FinalizeNow ();
        }
      m_pThreadPool = threadPool;

      m_nLifeSpan = 30000;//30 sec. lifespan timeout
      m_evLock = new gtEvent ();
      m_bAlive = false;
      m_bPassive = true;
      m_pCriticalSection = new gtCriticalSection ();
      m_nExclusiveToPipeline = pipeline;
      m_pExclusiveQueue = new gtFifoList ();

      m_pThread = new gtThread ();
    }
    /// <summary>
    /// wait_result is true when WaitTimeout returns false. For a general worker with life span
    /// 30000, an ended wait while still passive sets m_bAlive false; the pull loop is then skipped
    /// and the while ends, and m_clean_pool later removes the worker. The Reset after each wake
    /// makes the next wait block until the next Set.
    /// </summary>
    void m_worker_thread () {
      bool wait_result;

      while (m_bAlive) {
        if (m_nExclusiveToPipeline==-1) {
          wait_result = (!m_evLock.WaitTimeout (m_nLifeSpan));
        } else {
          m_evLock.Wait ();
          wait_result = false;
        }
        m_evLock.Reset ();
        // A timeout ends the worker only if it is still passive; an AssignPending that came in
        // around the timeout has cleared m_bPassive and keeps the worker running.
        if (wait_result) {
          m_pCriticalSection.Lock ();
          if (m_bPassive==true)
            m_bAlive = false;
          m_pCriticalSection.Unlock ();
        }

        m_bPassive = false;
        if (m_nExclusiveToPipeline==-1) {
          if (m_bAlive)
            do {
              gtAssignment assignment;
              // After each run, the reference from GetNextAssignment is released and
              // m_pCurrentAssignment cleared under the lock that GetActivePipeline reads it with.
              assignment = m_pThreadPool.GetNextAssignment ();
              m_pCurrentAssignment = assignment;
              if (assignment==null)
                break;
              assignment.Callback (m_pThread, null);

              m_pCriticalSection.Lock ();
              if ((m_pCurrentAssignment!=null)&&(!Environment.HasShutdownStarted)) {
                if (m_pCurrentAssignment.ReleaseObject ()==0) {
                  assignment = m_pCurrentAssignment;
                  if (assignment!=null)
                    assignment.DestroyObject ();
                }
                m_pCurrentAssignment = null;
              }
              m_pCriticalSection.Unlock ();
            } while (m_bAlive);
        } else {
          gtAssignment assignment;
          m_pCriticalSection.Lock ();
          // Takes items one at a time from the private FIFO, so a pipeline's exclusive work runs
          // in the order AssignExclusive queued it.
          m_pCurrentAssignment = (gtAssignment)m_pExclusiveQueue.Get ();
          m_pCriticalSection.Unlock ();
          if (m_pCurrentAssignment!=null)
            while (m_bAlive) {
              assignment = m_pCurrentAssignment;
              if (assignment!=null) {
                assignment.Callback (m_pThread, null);

                m_pCriticalSection.Lock ();
                if ((m_pCurrentAssignment!=null)&&(!Environment.HasShutdownStarted)) {
                  if (m_pCurrentAssignment.ReleaseObject ()==0) {
                    assignment = m_pCurrentAssignment;
                    if (assignment!=null)
                      assignment.DestroyObject ();
                  }
                  m_pCurrentAssignment = null;
                }
                m_pCriticalSection.Unlock ();
              }

              m_pCriticalSection.Lock ();
              m_pCurrentAssignment = (gtAssignment)m_pExclusiveQueue.Get ();
              m_pCriticalSection.Unlock ();
              if (m_pCurrentAssignment==null)
                break;
            }
        }
        // The worker is passive again, so m_execute may choose it for new work.
        m_bPassive = true;
      }

    }

    //private data
    gtAssignment m_pCurrentAssignment;
    /// <summary>
    /// Used only when m_nExclusiveToPipeline is not -1.
    /// </summary>
    gtFifoList m_pExclusiveQueue;
    gtEvent m_evLock;
    gtThread m_pThread;
    gtThreadPool m_pThreadPool;
    bool m_bAlive;
    bool m_bPassive;
    int m_nLifeSpan;
    gtCriticalSection m_pCriticalSection;
    int m_nExclusiveToPipeline;
    #endregion

    public void FinalizeNow () {
      GC.SuppressFinalize (this);
      Finalize ();
    }
  }
}
