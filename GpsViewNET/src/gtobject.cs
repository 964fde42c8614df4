/*
 * Provides the reference-counted base object: each instance starts with a count of 1 and a handle
 * from gtInterlocked.Increment on the shared counter Module1.hr. AddReference and ReleaseObject
 * adjust the count through gtInterlocked, and the release that reaches zero calls the virtual
 * Close, which subclasses such as gtLinkedList override to free what they hold. One static
 * gtCriticalSection is shared by every instance, so EnterLock on any object and StaticLock contend
 * for the same lock.
 */
using System;
using System.Threading;
using GpsToolsNET;
using GpsShapeNET;
using GpsToolsNET.Constantgt;
using GpsViewNET;

namespace GpsViewNET
{
    internal class gtObject : gtError
    {
        private int m_refcnt;           // 参照カウンタ
        /// <summary>
        /// gtLinkedList finds, removes and indexes items by this value, so changing it through
        /// SetHandle changes which lookups match.
        /// </summary>
        private int m_handle;
        private static gtCriticalSection m_cs = null;
    
    public unsafe gtObject(int iErrCode, sbyte* strErrDesc) : base(iErrCode, strErrDesc)
    {
        bool success = false;
        try
        {
        //m_refcnt は、初期参照カウントである、１が設定される
        if(m_cs == null)
        {
            m_cs = new gtCriticalSection();
        }
        m_refcnt = 1;
        m_handle = gtInterlocked.Increment(ref Module1.hr);
        success = true;
        }
        finally
        {
        if(!success)
        {
            this.DestroyError();
        }
        }
    }

    /// <summary>
    /// コンストラクタ
    /// </summary>
    public gtObject()
    {
        bool success = false;
        try
        {
        //m_refcnt は、初期参照カウントである、１が設定される
        if(m_cs == null)
        {
            m_cs = new gtCriticalSection();
        }
        m_refcnt = 1;
        m_handle = gtInterlocked.Increment(ref Module1.hr);
        success = true;
        }
        finally
        {
        if(!success)
        {
            this.DestroyError();
        }
        }
    }
    
    /// <summary>
    /// オブジェクトを Close する
    /// </summary>
    public virtual void Close()
    {
    }

    /// <summary>
    /// 参照カウントを加算する
    /// </summary>
    public void AddReference()
    {
        gtInterlocked.Increment(ref m_refcnt);
    }

    /// <summary>
    /// 参照カウントを 1 減算する
    /// </summary>
    /// <returns>処理後の参照カウンタ</returns>
    public int ReleaseObject()
    {
        int r; // 戻り値
        
        // Example: a count of 2 drops to 1 and Close is not called; releasing again gives 0, Close
        // runs, and 0 is returned so the caller can destroy the object.
        r = gtInterlocked.Decrement(ref m_refcnt);
        
        // 参照カウンタが 0 の場合は、Close関数コール
        if(r == 0)
        {
            Close();
        }
        
        return r;
    }
    
    /// <summary>
    /// 参照カウンタを返す
    /// </summary>
    /// <returns>参照カウンタ</returns>
    public int GetRefCnt()
    {
        // A plain read, which may already be out of date if other threads are changing the count.
        return m_refcnt;
    }

    /// <summary>
    /// ロッククラスを初期化する
    /// </summary>
    public static void InitLock()
    {
        if(m_cs == null)
        {
            m_cs = new gtCriticalSection();
        }
    }

    /// <summary>
    /// ロックする
    /// </summary>
    public void EnterLock()
    {
        m_cs.Lock();
    }
    
    /// <summary>
    /// ロックを解除する
    /// </summary>
    public void ExitLock()
    {
        m_cs.Unlock();
    }
    
    /// <summary>
    /// クラス(static)ロックする
    /// </summary>
    public static void StaticLock()
    {
        // m_cs is created by the first constructor or by InitLock; before either it is null.
        m_cs.Lock();
    }
    
    /// <summary>
    /// クラス(static)ロックを解除する
    /// </summary>
    public static void StaticUnlock()
    {
        m_cs.Unlock();
    }

    /// <summary>
    /// オブジェクトIDを取得する
    /// </summary>
    /// <returns>オブジェクトID</returns>
    public int GetHandle()
    {
        return m_handle;
    }

    /// <summary>
    /// オブジェクトIDを設定する
    /// </summary>
    /// <param name="v">オブジェクトID</param>
    public void SetHandle(int v)
    {
        m_handle = v;
    }

    /// <summary>
    /// 同一のハンドルかを判定する
    /// </summary>
    /// <param name="obj">ハンドル</param>
    /// <returns>判定結果</returns>
    public bool IsSame(gtObject obj)
    {
        // Compares references, not handles.
        return this == obj ? true : false;
    }

    /// <summary>
    /// Does nothing here; subclasses override it.
    /// </summary>
    public virtual void Callback(gtObject obj1, gtObject obj2)
    {
    }

    public virtual gtString GetString()
    {
        return null;
    }

    /// <summary>
    /// 初期化
    /// </summary>
    private void m_init()
    {
        if(m_cs == null)
        {
            m_cs = new gtCriticalSection();
        }
        //m_refcnt は、初期参照カウントである、１が設定される
        m_refcnt = 1;
        m_handle = gtInterlocked.Increment(ref Module1.hr);
    }

    /// <summary>
    /// 破棄する
    /// </summary>
    public void DestroyObject()
    {
        GC.SuppressFinalize(this);
        Finalize();
    }
}
}
