/*
 * Describes a timer entry that holds a dispatch instance and a user parameter by reference and
 * tracks when it should next fire. The constructor adds a reference to each non-null argument and
 * sets the first due tick to gtDateTime.Ticks() plus the first delay. NextTrigger then moves that
 * tick forward by the interval for repeating timers. The getters clear any pending error first and
 * hand the held objects back with an added reference, and DestroyTimerEvent gives back the
 * references taken in the constructor.
 */
using System;
using GpsToolsNET;
using GpsShapeNET;
using GpsToolsNET.Constantgt;

namespace GpsViewNET
{
    internal class gtTimerEvent : gtObject
    {
        private gtObject m_instance;     // ディスパッチファンクションを持つインスタンス
        private gtObject m_param;        // ユーザパラメータ
        private int m_iFirstDelay;       // 最初の発動までの時間
        /// <summary>
        /// Zero or negative makes the event one-shot: NextTrigger will not reschedule it.
        /// </summary>
        private int m_iInterval;         // 次回からの発動までの時間間隔
        /// <summary>
        /// Arithmetic on this uint runs unchecked by default, so a sum past uint.MaxValue wraps
        /// around to a small value.
        /// </summary>
        private uint m_uiTriggerTick;    // 次の発動が行われるべき時間
    
    public gtTimerEvent(gtObject instance, gtObject param, int iFirstDelay, 
        int iInterval)
    {
        bool success = false;
        try
        {
            // NULL ポインタで初期化（※release時に利用するため）
            m_instance = null;
            m_param = null;

            // 引数として渡されたオブジェクトを参照して保存
            // 参照（カウントアップ）
            if(instance != null)
            {
                // The timer keeps its own reference so the instance stays alive until
                // DestroyTimerEvent releases it.
                instance.AddReference();
            }
            if(m_instance != null)
            {
            unsafe
            {
                if(Environment.HasShutdownStarted == false)
                {
                    if(m_instance.ReleaseObject() == 0)
                    {
                        {
                           gtObject local_ptr = m_instance;
                           if(local_ptr != null)
                           {
                               local_ptr.DestroyObject();
                           }
                        }
                    }
                    m_instance = null;
                }
            }
            }
            m_instance = instance;

            if(param != null)
            {
                param.AddReference();
            }
            if(m_param != null)
            {
            unsafe
            {
                if(Environment.HasShutdownStarted == false)
                {
                    if(m_param.ReleaseObject() == 0)
                    {
                        {
                           gtObject local_ptr = m_param;
                           if(local_ptr != null)
                           {
                               local_ptr.DestroyObject();
                           }
                        }
                    }
                    m_param = null;
                }
            }
            }
            m_param = param;

            m_iFirstDelay = iFirstDelay;
            m_iInterval = iInterval;
            
            // A negative first delay cast to uint becomes a large value and the sum wraps; a delay
            // of -1 yields one tick before now.
            m_uiTriggerTick = gtDateTime.Ticks() + (uint)iFirstDelay;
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
    /// タイマーイベントのインスタンスを返す
    /// </summary>
    /// <returns>インスタンス</returns>
    public gtObject GetInstance()
    {
        // エラー発生時ならエラークリア
        if(m_err_num != 0)
        {
            m_clear_err0();
        }

        // 保持しているインスタンスポインタへの参照を加算する 
        if(m_instance != null)
        {
            // The caller must give back the returned reference with ReleaseObject.
            m_instance.AddReference();
        }
        
        return m_instance;
    }

    /// <summary>
    /// パラメータを返す
    /// </summary>
    /// <returns>パラメータ</returns>
    public gtObject GetParam()
    {
        // エラー発生時ならエラークリア
        if(m_err_num != 0)
        {
            m_clear_err0();
        }

        // 保持しているパラメータポインタへの参照を加算する 
        if(m_param != null)
        {
            m_param.AddReference();
        }
        
        return m_param;
    }

    /// <summary>
    /// 最初の発動までの時間を返す
    /// </summary>
    /// <returns>最初の発動までの時間</returns>
    public int GetFirstDelay()
    {
        // エラー発生時ならエラークリア
        if(m_err_num != 0)
        {
            m_clear_err0();
        }

        return m_iFirstDelay;
    }

    /// <summary>
    /// 次回からの発動までの時間間隔を返す
    /// </summary>
    /// <returns>次回からの発動までの時間間隔</returns>
    public int GetInterval()
    {
        // エラー発生時ならエラークリア
        if(m_err_num != 0)
        {
            m_clear_err0();
        }

        return m_iInterval;
    }

    /// <summary>
    /// 次の発動が行われるべき時間を返す
    /// </summary>
    /// <returns>次の発動が行われるべき時間</returns>
    public uint GetTriggerTick()
    {
        // エラー発生時ならエラークリア
        if(m_err_num != 0)
        {
            m_clear_err0();
        }

        return m_uiTriggerTick;
    }

    /// <summary>
    /// 次回の発動設定を行う
    /// </summary>
    /// <returns>設定成功:true/失敗:false</returns>
    public bool NextTrigger()
    {
        // エラー発生時ならエラークリア
        if(m_err_num != 0)
        {
            m_clear_err0();
        }

        int iInterval;
        bool r = false;        // 戻り値

        iInterval = m_iInterval;
        
        // Example: tick 1000 with interval 250 becomes 1250 and true is returned; with interval 0
        // the tick stays 1000 and false is returned.
        if(iInterval > 0)
        {
            m_uiTriggerTick += (uint)iInterval;
            
            r = true;        // 処理成功
        }

        return r;
    }

    /// <summary>
    /// 破棄する
    /// </summary>
    public void DestroyTimerEvent()
    {
        // Each held reference is released once, and a count of zero destroys the object; during
        // runtime shutdown the release, destruction and nulling are all skipped.
        if(m_instance != null && Environment.HasShutdownStarted == false)
        {
            if(m_instance.ReleaseObject() == 0)
            {
                m_instance.DestroyObject();
            }
            m_instance = null;
        }
        if(m_param != null && Environment.HasShutdownStarted == false)
        {
            if(m_param.ReleaseObject() == 0)
            {
                m_param.DestroyObject();
            }
            m_param = null;
        }
        GC.SuppressFinalize(this);
    }
}
}
