/*
 * A lock built on Monitor.Enter and Monitor.Exit on the object itself, so the thread holding it
 * may lock it again and must unlock as many times.
 */
using System;
using System.Threading;

namespace GpsViewNET
{
    internal class gtCriticalSection
    {
    public gtCriticalSection()
    {
    }

    /// <summary>
    /// ロックする
    /// </summary>
    public void Lock()
    {
        Monitor.Enter(this);
    }
    
    /// <summary>
    /// ロックを解除する
    /// </summary>
    public void Unlock()
    {
        // Monitor.Exit throws SynchronizationLockException if the calling thread does not hold the
        // lock.
        Monitor.Exit(this);
    }

    /// <summary>
    /// 破棄する
    /// </summary>
    public void Destroy()
    {
        GC.SuppressFinalize(this);
    }
}
}
