/*
 * Runs one-time and periodic callbacks on gtObject instances from one shared, reference-counted
 * timer object. Pending events sit in m_listTimerEvents, kept in order by InsertionSort with
 * m_eventComp, and are guarded by m_csTimer. Callback is the worker loop: it waits on m_evChange
 * until the first event is due, fires it outside the lock, and hands further work to the thread
 * pool. Inserts, removals and Close set m_evChange so a waiting loop re-reads the list. The static
 * Singleton helpers take a reference through GetSingleton for each call and release it afterwards.
 */
namespace GpsViewNET
{
using System;

using GpsToolsNET;
using GpsShapeNET;

/// <summary>
/// The gtTimer singleton provides GpsView with one-time and periodic callbacks.
/// </summary>
internal partial class gtTimer : gtObject
{
    /// <summary>
    /// Builds the timer state; if any allocation throws, DestroyObject() runs from the finally block so a
    /// partly built object is torn down rather than left half initialised.
    /// </summary>
    public gtTimer() : base()
    {
        System.Boolean fSuccess = false;
        try
        {
            m_listTimerEvents = new gtLinkedListEx();
            m_eventComp = new gtTimerEventComp();
            m_csTimer = new gtCriticalSection();
            m_evChange = new gtEvent();
            m_bThreadInTimer = false;
            fSuccess = true;
        }
        finally
        {
            if (!fSuccess)
                DestroyObject();
        }
    }

    public override void Close()
    {
        if (m_err_num != 0)
            m_clear_err0();

        m_csTimer.Lock();
        ((gtLinkedList)m_listTimerEvents).Close();
        m_csTimer.Unlock();
        // Set after unlocking so a worker blocked in Callback wakes up and sees the closed list.
        m_evChange.Set();
    }


    public static gtTimer GetSingleton()
    {
        // Once Dispose has run, m_disposed stops the singleton from being created again, and this
        // returns null.
        if (gtTimer.m_singleton == null && !gtTimer.m_disposed)
            gtTimer.m_singleton = new gtTimer();
        // Each successful call adds a reference, which the caller must drop with ReleaseObject, as
        // the Singleton helpers below do.
        if (gtTimer.m_singleton != null)
            gtTimer.m_singleton.AddReference();
        return gtTimer.m_singleton;
    }


    public static void Dispose()
    {
        if (gtTimer.m_singleton != null && !gtTimer.m_disposed)
        {
            // Set first so that the GetSingleton calls made by instances during Close cannot build
            // a new singleton.
            gtTimer.m_disposed = true;
            gtTimer.m_singleton.Close();
            if (gtTimer.m_singleton != null && !System.Environment.HasShutdownStarted)
            {
                // Drops the reference the singleton has held since it was built; if no caller
                // still holds one, it is finalized at once.
                if (gtTimer.m_singleton.ReleaseObject() == 0)
                {
                    gtTimer pSingleton = gtTimer.m_singleton;
                    if (pSingleton != null)
                    {
                        System.GC.SuppressFinalize(pSingleton);
                        pSingleton.Finalize();
                    }
                }
                gtTimer.m_singleton = null;
            }
        }
    }


    public static System.Int32 SingletonOneTimeCallback(gtObject instance, gtObject param, System.Int32 iDelay)
    {
        System.Int32 res = 0;
        gtTimer pTimer = gtTimer.GetSingleton();
        if (pTimer != null)
        {
            res = pTimer.OneTimeCallback(instance, param, iDelay);
            // Releases the reference GetSingleton added; if that was the last one, the timer is
            // finalized here.
            if (!System.Environment.HasShutdownStarted && pTimer.ReleaseObject() == 0)
            {
                System.GC.SuppressFinalize(pTimer);
                pTimer.Finalize();
            }
        }
        return res;
    }


    public static System.Int32 SingletonAddIntervalCallback(gtObject instance, gtObject param, System.Int32 iFirstDelay, System.Int32 iInterval)
    {
        System.Int32 res = 0;
        gtTimer pTimer = gtTimer.GetSingleton();
        if (pTimer != null)
        {
            res = pTimer.AddIntervalCallback(instance, param, iFirstDelay, iInterval);
            if (!System.Environment.HasShutdownStarted && pTimer.ReleaseObject() == 0)
            {
                System.GC.SuppressFinalize(pTimer);
                pTimer.Finalize();
            }
        }
        return res;
    }


    public static void SingletonRemoveCallback(System.Int32 handle)
    {
        gtTimer pTimer = gtTimer.GetSingleton();
        if (pTimer != null)
        {
            pTimer.RemoveCallback(handle);
            if (!System.Environment.HasShutdownStarted && pTimer.ReleaseObject() == 0)
            {
                System.GC.SuppressFinalize(pTimer);
                pTimer.Finalize();
            }
        }
    }


    public static void SingletonRemoveCallbacksForInstance(gtObject instance)
    {
        gtTimer pTimer = gtTimer.GetSingleton();
        if (pTimer != null)
        {
            pTimer.RemoveCallbacksForInstance(instance);
            if (!System.Environment.HasShutdownStarted && pTimer.ReleaseObject() == 0)
            {
                System.GC.SuppressFinalize(pTimer);
                pTimer.Finalize();
            }
        }
    }


    public void RemoveCallback(System.Int32 handle)
    {
        if (m_err_num != 0)
            m_clear_err0();

        m_csTimer.Lock();
        // Signals only when a handle was actually removed, so the waiting worker rechecks its next
        // due time.
        if (m_listTimerEvents.Remove(handle))
            m_evChange.Set();

        m_csTimer.Unlock();
    }


    public void RemoveCallbacksForInstance(gtObject instance)
    {
        if (m_err_num != 0)
            m_clear_err0();

        m_csTimer.Lock();
        // GetByIndex counts from 1. Each event it returns, and each instance taken from one, is
        // released before the loop moves on.
        gtTimerEvent pEvent = (gtTimerEvent)((gtLinkedList)m_listTimerEvents).GetByIndex(1);
        if (pEvent != null)
        {
            System.Int32 iTimerEvent = 1;
            System.Boolean fMatched = false;
            do
            {
                gtObject pInstance = pEvent.GetInstance();
                if (pInstance != null)
                {
                    if ((object)pInstance == (object)instance)
                    {
                        fMatched = true;
                        if (pEvent != null)
                            m_listTimerEvents.Remove(pEvent.GetHandle());
                        // Stepping back keeps the item that moved into the removed slot from being
                        // skipped. Example: list [A(x), B(y)], removing x: A is removed at index
                        // 1, the index drops to 0 and then rises to 1, which is now B.
                        --iTimerEvent;
                    }
                    if (!System.Environment.HasShutdownStarted && pInstance.ReleaseObject() == 0)
                        pInstance.DestroyObject();
                }
                if (pEvent != null && !System.Environment.HasShutdownStarted && pEvent.ReleaseObject() == 0)
                    pEvent.DestroyObject();

                ++iTimerEvent;
                pEvent = (gtTimerEvent)((gtLinkedList)m_listTimerEvents).GetByIndex(iTimerEvent);
            }
            while (pEvent != null);
            if (fMatched)
                m_evChange.Set();

        }
        m_csTimer.Unlock();
    }


    public override void Callback(gtObject caller, gtObject param)
    {
        System.Boolean fDone = true;
        gtTimerEvent pEvent;
        gtObject pInstance, pParam;
        System.Boolean fTriggered = false;
        System.UInt32 triggertick, interval, dw;
        System.Boolean fQuit = false;
        m_csTimer.Lock();
        // Only one thread runs the loop at a time. A call that finds the flag already set returns
        // at once.
        System.Boolean fIsCallbackRunning = m_bThreadInTimer;
        m_bThreadInTimer = true;
        m_csTimer.Unlock();
        if (!fIsCallbackRunning)
        {
            do
            {
                m_csTimer.Lock();
                pEvent = (gtTimerEvent)m_listTimerEvents.First();
                if (pEvent == null)
                    m_bThreadInTimer = false;

                m_csTimer.Unlock();
                if (pEvent != null)
                {
                    dw = gtDateTime.Ticks();
                    triggertick = pEvent.GetTriggerTick();
                    // An event already due fires without waiting. Otherwise the loop waits for the
                    // gap, for example 500 ms for trigger 1500 at tick 1000.
                    if (dw >= triggertick)
                        fTriggered = false;
                    else
                    {
                        interval = triggertick - dw;
                        if (interval > 0)
                        {
                            // True when m_evChange was signalled before the gap ran out. The loop
                            // then runs again with whatever event is now first, without firing
                            // this one.
                            fTriggered = m_evChange.WaitTimeout((System.Int32)interval);
                            m_evChange.Reset();
                        }
                    }
                    if (!fTriggered)
                    {
                        m_csTimer.Lock();
                        m_bThreadInTimer = false;
                        // When NextTrigger returns false the event has no further time and is
                        // dropped. Otherwise it is re-sorted by its new trigger tick.
                        if (!pEvent.NextTrigger())
                        {
                            m_listTimerEvents.Remove(pEvent.GetHandle());
                        }
                        else
                        {
                            m_listTimerEvents.InsertionSort(m_eventComp, false);
                        }
                        // The flag is already cleared, so the thread-pool call can enter the loop
                        // and serve the remaining events while this thread runs the callback.
                        if (m_listTimerEvents.GetLength() > 0)
                            gtThreadPool.SingletonForceAsync(this, null);

                        m_csTimer.Unlock();
                        pInstance = pEvent.GetInstance();
                        pParam = pEvent.GetParam();
                        // The instance callback runs without m_csTimer held, so it may add or
                        // remove timer events itself.
                        if (pInstance != null)
                        {
                            pInstance.Callback(this, pParam);
                            if (!System.Environment.HasShutdownStarted && pInstance.ReleaseObject() == 0)
                                pInstance.DestroyObject();

                        }
                        if (pParam != null && !System.Environment.HasShutdownStarted && pParam.ReleaseObject() == 0)
                            pParam.DestroyObject();
                    }
                }
                else
                    fQuit = true;

                if (pEvent != null && !System.Environment.HasShutdownStarted && pEvent.ReleaseObject() == 0)
                    pEvent.DestroyObject();

            }
            while (fTriggered == fDone && !fQuit);
        }
    }


    void m_insert_timer_event(gtTimerEvent timerEvent)
    {
        m_csTimer.Lock();
        ((gtLinkedList)m_listTimerEvents).Insert(timerEvent, -1, false);
        m_listTimerEvents.InsertionSort(m_eventComp, false);
        // The worker loop exits on an empty list, so a first event starts a new loop. Otherwise
        // the waiting loop is woken to check whether the new event is due sooner.
        if (m_listTimerEvents.Count() == 1)
            gtThreadPool.SingletonForceAsync(this, null);
        else
            m_evChange.Set();
        m_csTimer.Unlock();
    }
    public void Destroy()
    {
        // Runs finalization now and keeps the garbage collector from running it a second time.
        System.GC.SuppressFinalize(this);
        Finalize();
    }

    gtLinkedListEx m_listTimerEvents;
    gtEvent m_evChange;
    gtTimerEventComp m_eventComp;
    gtCriticalSection m_csTimer;
    /// <summary>
    /// Marks that a thread is inside the Callback loop. It is read and written only under
    /// m_csTimer.
    /// </summary>
    System.Boolean m_bThreadInTimer;
    static gtTimer m_singleton = null;
    static System.Boolean m_disposed = false;
}

} // GpsViewNET
