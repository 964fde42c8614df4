/*
 * Runs one callback on a separate System.Threading.Thread. Open stores the callback and a
 * reference-counted parameter, then starts a thread that makes a single Callback(this, param)
 * call. Close joins that thread and releases the parameter. Between Open and Close a thread object
 * exists, and further Open calls are ignored.
 */
using System;
using System.Threading;
using GpsToolsNET;

namespace GpsViewNET
{
  internal class gtThread : gtObject
  {
    private Thread m_native_thread;

    private gtObject m_callback;
    private gtObject m_param;

    /// <summary>
    /// Set by Open and cleared only by Close, so IsOpened stays true after the callback has
    /// returned, until Close is called.
    /// </summary>
    private bool m_running;

    public gtThread()
    {
      bool constructed=false;
      try
      {
        m_callback = null;
        m_param = null;
        m_running = false;
        m_native_thread = null;
        constructed=true;
      }
      finally
      {
        if( constructed==false )
        {
          this.Dispose();
        }
      }
    }

    public void Open(gtObject callback, gtObject  param)
    {
      if( m_native_thread == null )
      {
        m_running = true;
        // The callback is stored without a reference, unlike the parameter.
        m_callback= callback;

        if( param != null )
        {
          param.AddReference();
        }
        if( (m_param != null) && (!Environment.HasShutdownStarted) )
        {
          if (m_param.ReleaseObject() == 0)
          {
            if( m_param != null )
            {
              m_param.Dispose();
            }
          }
          m_param = null;
        }
        m_param=param;

        m_native_thread = new Thread(m_thread_stub);
        m_native_thread.Start();
      }
    }

    public void Open(gtObject    callback)
    {
      Open(callback, null);
    }

    /// <summary>
    /// Blocks until the callback has returned, then releases the parameter and clears the thread,
    /// allowing a new Open.
    /// </summary>
    public override void Close()
    {
      if( m_native_thread != null )
      {
        m_native_thread.Join();
        m_native_thread = null;
      }

      if( (m_param != null) && (!Environment.HasShutdownStarted) )
      {
        if (m_param.ReleaseObject() == 0)
        {
          if( m_param != null )
          {
            m_param.Dispose();
          }
        }
        m_param=null;
      }
      m_callback = null;
      m_running  = false;
    }

    public bool IsOpened()
    {
      return m_running;
    }

    private void  m_thread_stub()
    {
      m_callback.Callback(this, m_param);
    }

  }

}
