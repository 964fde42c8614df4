namespace GpsViewNET
{
internal partial class gtTimer
{
    /// <summary>
    /// Calls instance.Callback(timer, param) once after iDelay milliseconds; returns the handle
    /// that RemoveCallback takes.
    /// </summary>
    public System.Int32 OneTimeCallback(gtObject instance, gtObject param, System.Int32 iDelay)
    {
        return AddIntervalCallback(instance, param, iDelay, 0);
    }

    /// <summary>
    /// Calls instance.Callback(timer, param) after iFirstDelay milliseconds and then every
    /// iInterval milliseconds (0: only once).
    /// </summary>
    public System.Int32 AddIntervalCallback(gtObject instance, gtObject param, System.Int32 iFirstDelay, System.Int32 iInterval)
    {
        if (m_err_num != 0)
            m_clear_err0();
        gtTimerEvent pEvent = new gtTimerEvent(instance, param, iFirstDelay, iInterval);
        System.Int32 handle = pEvent.GetHandle();
        m_insert_timer_event(pEvent);
        if (!System.Environment.HasShutdownStarted && pEvent.ReleaseObject() == 0)
            pEvent.DestroyObject();
        return handle;
    }
}
}
