/*
 * Orders timer events by their next trigger tick as a gtICompare, usable for example with
 * gtLinkedList.InsertionSort or FindObject. Non-null arguments are cast to gtTimerEvent, and null
 * sorts before any object.
 */
using System;
using GpsToolsNET;
using GpsShapeNET;
using GpsToolsNET.Constantgt;

namespace GpsViewNET
{
    internal class gtTimerEventComp : gtObject, gtICompare
    {
    public gtTimerEventComp()
    {
    }

    public virtual int Compare(gtObject obj1, gtObject obj2) // virtual
    {
        int ret;
        // エラー発生時ならエラークリア
        if(this.m_err_num != 0)
        {
            this.m_clear_err0();
        }
        // どちらかのオブジェクトがなかったら
        if(obj1 == null)
        {
            ret = 0;
            // ~0 is -1, so null against an object gives -1, and two nulls give 0.
            if(obj2!=null)ret=~ret; // null より gtObject の方が必ず大きい
        }
        else if(obj2 == null)
        {
            ret = 1;
        }
        else
        {
            // A non-null argument of any other type throws InvalidCastException.
            uint lsv = ((gtTimerEvent)obj1).GetTriggerTick();
            uint ls1 = ((gtTimerEvent)obj2).GetTriggerTick();

            if(lsv < ls1)
            {
                ret = -1;
            }
            else
            {
                ret = lsv > ls1 ? 1 : 0;
            }
        }
        return ret;
    }

    /// <summary>
    /// 破棄する
    /// </summary>
    public void DestroyComparer()
    {
        GC.SuppressFinalize(this);
    }
}
}
