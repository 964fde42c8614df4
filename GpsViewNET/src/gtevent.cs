/*
 * Wraps a ManualResetEvent, created unsignaled, tagged with an integer source handle and an event
 * type. Set signals it, and it stays signaled, releasing every Wait and WaitTimeout caller, until
 * Reset is called. The source and type are plain values set by the constructor or the setters;
 * nothing here interprets them.
 */
using System;
using System.Windows.Forms;
using System.Threading;
using GpsToolsNET;
using GpsShapeNET;
using GpsToolsNET.Constantgt;

namespace GpsViewNET
{
    internal class gtEvent : gtObject
    {
        private bool m_state;                 // 現在の状態
        private ManualResetEvent m_event;     // シグナルリソースポインタ
        private int m_source;                 // イベント発生元
        private int m_type;                   // イベントタイプ
    
    public gtEvent(int source_handle, int type)
    {
        bool success = false;
        try
        {
        m_source = 0;
        m_type = 0;
        
    m_event = new ManualResetEvent(false); // NetフレームワークのManualResetEventオブジェクトを生成する
        
        // 初期化
        m_source = source_handle;
        m_type = type;
        
        success = true;
        }
        finally
        {
        if(!success)
        {
            this.DestroyObject();
        }
        }
    }

    /// <summary>
    /// コンストラクタ
    /// </summary>
    public gtEvent()
    {
        bool success = false;
        try
        {
        m_source = 0;
        m_type = 0;
        
    m_event = new ManualResetEvent(false); // NetフレームワークのManualResetEventオブジェクトを生成する
        
        success = true;
        }
        finally
        {
        if(!success)
        {
            this.DestroyObject();
        }
        }
    }

    /// <summary>
    /// 信号事象を発生させる
    /// </summary>
    public void Set()
    {
        m_event.Set();
    }
    
    /// <summary>
    /// 信号事象を一旦消す
    /// </summary>
    public void Reset()
    {
        m_event.Reset();
    }
    
    /// <summary>
    /// 信号事象が起動するまで待機する
    /// </summary>
    public void Wait()
    {
        // Blocks without a time limit until the event is signaled.
        m_event.WaitOne();
    }
    
    /// <summary>
    /// 信号事象が起動するまで待機する（タイムアウトを指定）
    /// </summary>
    /// <param name="timeout">タイムアウト時間(ms)</param>
    /// <returns>処理結果</returns>
    public bool WaitTimeout(int timeout)
    {
        bool b = false;
        // Returns true if the event is signaled within timeout milliseconds and false on timeout;
        // b is false, so the synchronization context is not exited before the wait.
        return m_event.WaitOne(timeout, b);
    }

    /// <summary>
    /// イベントを発信したハンドルを指定する
    /// </summary>
    /// <param name="handle">指定するハンドル</param>
    public void SetSourceHandle(int handle)
    {
        m_source = handle;
    }

    /// <summary>
    /// イベントを発信したハンドルを返す
    /// </summary>
    /// <returns>発信元ハンドル</returns>
    public int GetSourceHandle()
    {
        return m_source;
    }
    
    /// <summary>
    /// タイプを指定する
    /// </summary>
    /// <param name="type">指定するタイプ</param>
    public void SetType(int type)
    {
        m_type = type;
    }
    
    /// <summary>
    /// タイプを返す
    /// </summary>
    /// <returns>タイプ</returns>
    public int GetType(){
        // This int-returning GetType hides Object.GetType for calls made through a gtEvent
        // reference.
        return m_type;
    }

    /// <summary>
    /// ネイティブのスレッド同期オブジェクトを返す
    /// </summary>
    /// <returns>シグナルポインタ</returns>
    public IntPtr GetNativeHandle()
    {
        return m_event.Handle;
    }

    /// <summary>
    /// ネイティブのスレッド同期オブジェクトを返す
    /// </summary>
    /// <returns>シグナルポインタ</returns>
    public ManualResetEvent GetNETObject()
    {
        // Returns the same ManualResetEvent instance, so callers can pass it to WaitHandle.WaitAny
        // and similar calls.
        return m_event;
    }

    /// <summary>
    /// 初期化
    /// </summary>
    private void m_init()
    {
        m_source = 0;
        m_type = 0;
        
        m_event = new ManualResetEvent(false);
    }

    /// <summary>
    /// 破棄する
    /// </summary>
    public void DestroyEvent()
    {
        GC.SuppressFinalize(this);
    }
}
}
