/*
 * Holds the error state that gtObject inherits: an error number and a native sbyte* description.
 * Freeing the description is guarded by one static gtCriticalSection shared by every instance,
 * which each constructor creates if it does not exist yet. gtTimerEvent and gtTimerEventComp call
 * m_clear_err0 at the start of their methods to reset state left by an earlier failure.
 */
using System;
using System.Threading;
using GpsToolsNET;
using GpsShapeNET;
using GpsToolsNET.Constantgt;

namespace GpsViewNET
{
    internal partial class gtError
    {
        protected int m_err_num;
        protected unsafe sbyte* m_err_desc;
        private static gtCriticalSection m_csChangeError = null;
    
    public unsafe gtError()
    {
        if(m_csChangeError == null)
        {
            m_csChangeError = new gtCriticalSection();
        }
        m_err_desc = null;
        m_err_num = 0;
    }

    /// <summary>
    /// コンストラクタ
    /// </summary>
    /// <param name="err_num">エラー番号</param>
    /// <param name="err_desc">エラー文</param>
    public unsafe gtError(int err_num, sbyte* err_desc)
    {
        if(m_csChangeError == null)
        {
            m_csChangeError = new gtCriticalSection();
        }
        m_err_desc = null;
        m_err_num = 0;
        // Number and description are zeroed first so m_set_err starts from a cleared state.
        m_set_err(err_num, err_desc);
    }

    /// <summary>
    /// エラー番号を返す
    /// </summary>
    /// <returns>エラー番号</returns>
    public int GetErrNum()
    {
        return m_err_num;
    }

    /// <summary>
    /// エラー文を返す
    /// </summary>
    /// <returns>エラー文</returns>
    public unsafe sbyte* GetErrDesc()
    {
        return m_err_desc;
    }

    /// <summary>
    /// エラーをクリアする。（復帰用）
    /// </summary>
    protected unsafe void m_clear_err0()
    {
        m_err_num = 0;
        // The null test before locking skips the lock when there is no description; the test is
        // repeated under the lock before the pointer goes to Module1.delete and is cleared.
        if(m_err_desc != null)
        {
            m_csChangeError.Lock();
            sbyte* local_ptr = m_err_desc;
            if(local_ptr != null)
            {
                Module1.delete(local_ptr);
                m_err_desc = null;
            }
            m_csChangeError.Unlock();
        }
    }

    /// <summary>
    /// 初期化
    /// </summary>
    private unsafe void m_init()
    {
        if(m_csChangeError == null)
        {
            m_csChangeError = new gtCriticalSection();
        }
        m_err_desc = null;
        m_err_num = 0;
    }

    /// <summary>
    /// 破棄する
    /// </summary>
    public void DestroyError()
    {
        GC.SuppressFinalize(this);
    }
}
}
