using System;

namespace GpsViewNET {
  partial class gtThreadPool {
    /// <summary>
    /// Queues the callback for a worker; assignments of one pipeline (not -1) run one at a time,
    /// in order. The caller gets the assignment with a reference; null once the pool is closed.
    /// </summary>
    public gtAssignment Enqueue (gtObject callback, gtObject parameter, int pipeline) {
      if (m_err_num!=0) m_clear_err0 ();
      return m_assign (callback, parameter, pipeline, false);
    }
    /// <summary>
    /// Like Enqueue, but starts a new worker even when the pool already has its maximum.
    /// </summary>
    public gtAssignment Force (gtObject callback, gtObject parameter, int pipeline) {
      if (m_err_num!=0) m_clear_err0 ();
      return m_assign (callback, parameter, pipeline, true);
    }
    gtAssignment m_assign (gtObject callback, gtObject parameter, int pipeline, bool force) {
      if (m_bClosed)
        return null;
      gtAssignment assignment = new gtAssignment (callback, parameter, pipeline);
      m_execute (assignment, force);
      return assignment;
    }
  }
}
