using System;
using GpsToolsNET;
using GpsShapeNET;
using GpsToolsNET.Constantgt;

namespace GpsViewNET
{
    /// <summary>
    /// 0-based view of gtLinkedList: indexes given here are turned into the 1-based ones the base
    /// class uses.
    /// </summary>
    internal class gtLinkedListEx : gtLinkedList
    {
    public gtLinkedListEx()
    {
    }

    /// <summary>
    /// オブジェクトを指定リストの末尾に挿入する
    /// </summary>
    /// <param name="obj">オブジェクト</param>
    public new void Insert(gtObject obj)
    {
        base.Insert(obj, -1, false);
    }
    
    /// <summary>
    /// オブジェクトをn番目の位置に挿入する
    /// </summary>
    /// <param name="obj">オブジェクト</param>
    /// <param name="index">挿入位置</param>
    public new void Insert(gtObject obj, int index)
    {
        int mindex;
        
        if(index < 0)
        {
            // A negative index still means append at the tail.
            mindex = -1;
        }
        else
        {
            // Example: 0 becomes 1, which is the head.
            mindex = index + 1;
        }
        
        base.Insert(obj, mindex, false);
    }

    /// <summary>
    /// オブジェクトをn番目の位置に挿入、または、優先順位を指定して、挿入する
    /// </summary>
    /// <param name="obj">オブジェクト</param>
    /// <param name="priority">挿入位置または、優先順位</param>
    /// <param name="use_priority">優先順位での挿入/挿入位置</param>
    public new void Insert(gtObject obj, int priority, bool use_priority)
    {
        if(!use_priority)
        {
            Insert(obj, priority);
            return;
        }
        base.Insert(obj, priority, use_priority);
    }

    /// <summary>
    /// 指定インデックスを持つオブジェクトを返す
    /// </summary>
    /// <param name="index">オブジェクトインデックス</param>
    /// <returns>指定オブジェクト</returns>
    public new gtObject GetByIndex(int index)
    {
        return base.GetByIndex(index + 1);
    }

    /// <summary>
    /// 指定インデックスを持つオブジェクトのハンドルを返す
    /// </summary>
    /// <param name="index">オブジェクトインデックス</param>
    /// <returns>指定オブジェクトのハンドル</returns>
    public new int GetHandleByIndex(int index)
    {
        return base.GetHandleByIndex(index + 1);
    }

    /// <summary>
    /// 指定ハンドルを持つオブジェクトのインデックスを返す
    /// </summary>
    /// <param name="handle">オブジェクトハンドル</param>
    /// <returns>オブジェクトインデックス</returns>
    public new int GetIndexByHandle(int handle)
    {
        // The base returns 0 when the handle is missing, so this returns -1 in that case.
        return base.GetIndexByHandle(handle) - 1;
    }

    /// <summary>
    /// 破棄する
    /// </summary>
    public void DestroyListEx()
    {
        GC.SuppressFinalize(this);
    }
}
}
