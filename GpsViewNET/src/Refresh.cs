namespace GpsViewNET
{
using System;
using System.Runtime.InteropServices;

using GpsToolsNET;

internal class gtRefresh : gtObject
{

    public gtRefresh() : base()
    {
        System.Boolean fSuccess = false;
        try
        {
            m_control = null;
            m_eventSynchronization = new gtEvent();
            m_bClosed = false;
            m_bDoDraw = false;
            fSuccess = true;
        }
        finally
        {
            if (!fSuccess)
                DestroyObject();
        }
    }


    /// <summary>
    /// Timer tick handler. It marshals Refresh onto the control's UI thread, and only when drawing
    /// is enabled or a non-null param forces it, as Complete does.
    /// </summary>
    public override void Callback(gtObject caller, gtObject param)
    {
        EnterLock();
        System.Boolean fClosed = m_bClosed;
        ExitLock();
        if (Refresh != null && m_control != null && !fClosed && !System.Environment.HasShutdownStarted)
        {
            if (m_bDoDraw || param != null)
            {
                try {
                m_control.BeginInvoke(Refresh);
                }
                catch (Exception) {
                    // BeginInvoke throws if the window handle is gone. The refresher closes itself
                    // so later ticks stop trying.
                    Close();
                }
            }
        }
    }

    /// <summary>
    /// Setting the event releases any thread blocked in SyncDraw, which then sees m_bClosed and
    /// exits its loop.
    /// </summary>
    public override void Close()
    {
        if (m_err_num != 0)
            m_clear_err0();

        EnterLock();
        m_bClosed = true;
        ExitLock();
        if (m_eventSynchronization != null)
        {
            EnterLock();
            m_eventSynchronization.Set();
            ExitLock();
        }
        if (!System.Environment.HasShutdownStarted)
            gtTimer.SingletonRemoveCallbacksForInstance(this);

    }


    /// <summary>
    /// A timeout of -1 means no periodic timer. Otherwise the first tick and the interval both
    /// equal timeout, in the same time units the timer uses.
    /// </summary>
    public void Start(System.Int32 timeout)
    {
        if (m_err_num != 0)
            m_clear_err0();

        if (timeout != -1)
            gtTimer.SingletonAddIntervalCallback(this, null, timeout, timeout);

        EnterLock();
        m_bClosed = false;
        m_bComplete = false;
        ExitLock();
    }


    public void SetControl(Map control)
    {
        m_control = control;
    }


    /// <summary>
    /// In async mode the periodic timer is removed and one last refresh is forced; passing this as
    /// param gets past the m_bDoDraw check in Callback. In sync mode SyncDraw is woken instead.
    /// </summary>
    public void Complete([MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] System.Boolean async)
    {
        EnterLock();
        m_bComplete = true;
        ExitLock();
        if (async)
        {
            gtTimer.SingletonRemoveCallbacksForInstance(this);
            this.Callback(this, this);
        }
        else
        {
            EnterLock();
            m_eventSynchronization.Set();
            ExitLock();
        }
        if (m_control != null && OnDrawCompleted != null)
        {
            try {
            m_control.BeginInvoke(OnDrawCompleted);
            }
            catch (Exception) {
            }
        }
    }


    public void DoDraw([MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] System.Boolean v)
    {
        m_bDoDraw = v;
    }


    /// <summary>
    /// Blocks the caller until Complete is called or the refresher is closed. Each wake raises
    /// Refresh directly, and one final Refresh always follows the loop.
    /// </summary>
    public void SyncDraw(System.Int32 timeout)
    {
        EnterLock();
        m_bClosed = false;
        ExitLock();
        System.Boolean fInterrupted;
        System.Boolean fComplete;
        do
        {
            EnterLock();
            System.Boolean fWasClosed = m_bClosed;
            ExitLock();
            if (fWasClosed)
                break;

            // A timeout of zero or below waits without a limit; a positive value wakes
            // periodically to redraw intermediate results. The wait goes in steps of 10 ms, doing
            // the text work that the pass hands to the control's thread meanwhile.
            for (int waited = 0; !m_eventSynchronization.WaitTimeout(10) && (timeout <= 0 || (waited += 10) < timeout); )
                RunText();

            EnterLock();
            m_eventSynchronization.Reset();
            ExitLock();
            EnterLock();
            System.Boolean fClosed = m_bClosed;
            ExitLock();
            // With timeout -1 no intermediate refreshes are raised; only the final one after the
            // loop runs.
            if (!fClosed && timeout != -1)
            {
                EnterLock();
                fInterrupted = m_bComplete;
                ExitLock();
                if (!fInterrupted)
                {
                    try
                    {
                        raise_Refresh();
                    }
                    catch (System.Exception)
                    {
                    }
                }
            }
            EnterLock();
            fComplete = m_bComplete;
            ExitLock();
        }
        while (!fComplete);
        try
        {
            raise_Refresh();
        }
        catch (System.Exception)
        {
        }
    }


    /// <summary>
    /// Does text work of a drawing pass (a label's measuring and drawing) on the control's thread,
    /// which draws the forms' text, and waits for it: libgdiplus lays text out with pango, which
    /// corrupts memory when two threads do so at once. That thread does it from its message loop,
    /// or through RunText while it waits for the pass. False, with nothing done, when called on
    /// the control's thread or before the control has a window.
    /// </summary>
    public System.Boolean OnControlThread(Action work)
    {
        Map control = m_control;
        if (control == null || !control.InvokeRequired)
            return false;
        int taken = 0;
        using (System.Threading.ManualResetEvent done = new System.Threading.ManualResetEvent(false))
        {
            Action once = () => { if (System.Threading.Interlocked.Exchange(ref taken, 1) == 0) try { work(); } finally { done.Set(); } };
            m_text = once;
            control.BeginInvoke(once);
            done.WaitOne();
            m_text = null;
        }
        return true;
    }


    /// <summary>
    /// On the control's thread, does the text work that a drawing pass waits for, if any.
    /// </summary>
    public void RunText()
    {
        Action text = m_text;
        if (text != null && !m_control.InvokeRequired)
            text();
    }


    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    public System.Boolean IsComplete()
    {
        EnterLock();
        System.Boolean te = m_bComplete;
        ExitLock();
        return te;
    }


    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    System.Boolean m_isClosed()
    {
        EnterLock();
        System.Boolean te = m_bClosed;
        ExitLock();
        return te;
    }
    public event OnDrawCompleted OnDrawCompleted;
    [System.Runtime.CompilerServices.SpecialName]
    protected void raise_OnDrawCompleted() {
        OnDrawCompleted handler = OnDrawCompleted;
        if (handler != null)
            handler();
    }
    public event PeriodicUpdate Refresh;
    [System.Runtime.CompilerServices.SpecialName]
    protected void raise_Refresh() {
        PeriodicUpdate handler = Refresh;
        if (handler != null)
            handler();
    }
    System.Boolean m_bDoDraw;
    System.Boolean m_bClosed;
    System.Boolean m_bComplete;
    gtEvent m_eventSynchronization;
    Map m_control;
    Action m_text;
    public void Destroy()
    {
        System.GC.SuppressFinalize(this);
        Finalize();
    }
} // gtRefresh
} // GpsViewNET
