/*
 * Keeps a doubly linked list of reference-counted gtObject items, with an internal cursor
 * (m_current), 1-based positional access, lookup by handle, optional priority-ordered insertion
 * and an in-place insertion sort. Most public methods wrap their work in m_csList. That section
 * stays null, so nothing is locked, until SetThreadSafe(true) or Lock() creates it. Because
 * gtCriticalSection is built on Monitor, a method that calls another locking method while it holds
 * the lock does not block itself. The list owns one reference per stored item: Insert adds it, and
 * m_RemoveNode, Close and Clear give it back through ReleaseObject, destroying the item when its
 * count reaches zero. Lookups that return an item add a reference the caller must release, and
 * several lookups, including Exists and Remove, move the cursor as a side effect.
 */
using System;
using System.Threading;
using GpsToolsNET;
using GpsShapeNET;
using GpsToolsNET.Constantgt;

namespace GpsViewNET
{
    /// <summary>
    /// Inherits gtObject, so the list itself is reference counted; its Close override runs when its
    /// own count drops to zero through ReleaseObject.
    /// </summary>
    internal class gtLinkedList : gtObject
    {
        private gt_node m_first;    // 先頭の node へのポインタ
        private gt_node m_last;     // 最終の node へのポインタ
        private gt_node m_current;  // 現在の node へのポインタ
        /// <summary>
        /// Holds the cursor saved by StoreCurrentGtNode for RestoreCurrentGtNode; no other method
        /// reads or writes it.
        /// </summary>
        private gt_node m_stored;   // newされた ノードへの一時的なポインタの格納先
        /// <summary>
        /// Null means no locking: every lock and unlock site checks it first and does nothing when
        /// it is null.
        /// </summary>
        private gtCriticalSection m_csList;    // クリティカルセクション（LinkList用）
        /// <summary>
        /// Incremented by Insert, decremented by m_RemoveNode and reset by Close and Clear;
        /// positional inserts use it as the upper bound of valid positions.
        /// </summary>
        private int m_count;    // データ個数
    
    public gtLinkedList()
    {
        // If anything before success = true throws, the finally block tears the half-built object
        // down with DestroyObject.
        bool success = false;
        try
        {
        m_first=null;
        m_last=null;
        m_current=null;
        m_count=0;
        m_stored=null;
        m_csList = null;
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
    /// リスト内の要素、リンクを解除する
    /// gtObject はクラスからインスタンス化された、ので
    /// free を使用すると、変なバグが発生するので、newされた時の要素
    /// 個々の削除、Close を自分で呼び出して、delete する、
    /// そしてそれぞれの、gt_node リスト構造を削除する
    /// </summary>
    public override void Close()
    {
        // クリティカルセクションロック
        unsafe
        {
        // The section is read into a local; when thread safety is off it is null and the whole
        // method runs unlocked.
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        
        // ノードポインタ（一時的）
        gt_node node = m_first;
        
        // An empty list skips the loop; the do-while needs a non-null first node because it reads
        // node.next before its test.
        if(node != null)
        {
            // リストを先頭から探索
            gt_node next;
            // next is saved before the node is destroyed so the walk can continue past it.
            do
            {
                // つぎのノードポインタを得る
                next = node.next;
                // ノード内オブジェクトを解放
                if(node.@object != null)
                {
                unsafe
                {
                    // During runtime shutdown the reference is neither released nor cleared from
                    // the node.
                    if(Environment.HasShutdownStarted == false)
                    {
                        // ReleaseObject returns the count after decrementing; zero means the list
                        // held the last reference, so the item, whose Close ReleaseObject has
                        // already called, is destroyed here.
                        if(node.@object.ReleaseObject() == 0)
                        {
                            {
                               gtObject obj = node.@object;
                               if(obj != null)
                               {
                                   obj.DestroyObject();
                               }
                            }
                        }

                        node.@object = null;
                    }
                }
                }

                // free(); node に newしたのでdelete する
                unsafe
                {
                    {
                        gt_node target = node;
                        if(target != null)
                        {
                            // DestroyNode only suppresses finalization; the node's links are left
                            // as they are, and it becomes unreachable once head and tail are
                            // cleared below.
                            target.DestroyNode();
                        }
                    }
                }
                // 次のノードを処理する
                node = next;
            }while(next != null);
        }
        
        // 先頭へのポインタをクリア
        m_first = null;
        
        // 最終へのポインタをクリア
        m_last = null;
        
        // カレントへのポインタをクリア
        m_current = null;
        
        // データ個数を0にする
        m_count = 0;
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
    }

    /// <summary>
    /// リストをクリアする（管理する要素は Close されない）
    /// </summary>
    public void Clear()
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        // ノードポインタ（一時的）
        gt_node node = m_first;
        
        if(node != null)
        {
            // リストを先頭から探索
            gt_node next;
            // Same walk as Close: each stored object gives up the list's reference and is
            // destroyed when that was the last one, then the node is dropped.
            do
            {
                // ノード内オブジェクトを解放
                if(node.@object != null)
                {
                unsafe
                {
                    if(Environment.HasShutdownStarted == false)
                    {
                        if(node.@object.ReleaseObject() == 0)
                        {
                            {
                               gtObject local_ptr = node.@object;
                               if(local_ptr != null)
                               {
                                   local_ptr.DestroyObject();
                               }
                            }
                        }

                        node.@object = null;
                    }
                }
                }

                // つぎのノードポインタを得る
                // free(); node に newしたのでdelete する
                next = node.next;
                unsafe
                {
                    {
                        gt_node local_ptr = node;
                        if(local_ptr != null)
                        {
                            local_ptr.DestroyNode();
                        }
                    }
                }
                node = next;
            }while(next != null);
        }
        
        // 先頭へのポインタをクリア
        m_first = null;
        
        // 最終へのポインタをクリア
        m_last = null;
        
        // カレントへのポインタをクリア
        m_current = null;
        
        // データ個数を0にする
        m_count = 0;
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
    }

    /// <summary>
    /// 管理中の全ての要素を Close する
    /// </summary>
    public void CloseItems()
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        gt_node node;
        node = m_first;
        
        // Calls Close on each stored object without changing references or unlinking nodes, so the
        // items stay in the list; every node must hold a non-null object.
        if(node != null)
        {
            // リストを先頭から探索
            do
            {
                // ノード内オブジェクトをクローズ
                node.@object.Close();

                // つぎのノードポインタを得る
                node = node.next;
            }while(node != null);
        }
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
    }

    /// <summary>
    /// 指定したオブジェクトのノードをリストから削除する
    /// </summary>
    /// <param name="obj">削除対象オブジェクト</param>
    /// <returns>処理結果</returns>
    public bool Remove(gtObject obj)
    {
        // 目的のハンドルを持つノードを削除する
        return obj != null ? Remove(obj.GetHandle()) : false;
    }

    /// <summary>
    /// 指定したハンドルのノードをリストから削除する
    /// </summary>
    /// <param name="handle">削除対象ハンドル</param>
    /// <returns>処理結果</returns>
    public bool Remove(int handle)
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        bool r = false;        // 戻り値
        gt_node node;
        
        // 目的のハンドルを持つノードを取得
        node = m_get_node_by_handle(handle);
        // m_get_node_by_handle has already set the cursor to this node; m_RemoveNode then moves it
        // to the new head.
        if(node != null)
        {
            // ノードの削除
            m_RemoveNode(node);

            r = true;        // 処理成功
        }
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        return r;
    }

    /// <summary>
    /// 最後のノードをリストから削除する
    /// </summary>
    public void RemoveLast()
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        // On an empty list m_last is null and m_RemoveNode does nothing; otherwise the tail item's
        // reference is released and the cursor returns to the head.
        m_RemoveNode(m_last);
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
    }

    /// <summary>
    /// オブジェクトを指定リストの末尾に挿入する
    /// </summary>
    /// <param name="obj">オブジェクト</param>
    public void Insert(gtObject obj)
    {
        // -1 lies outside 0..m_count, so the positional branch below appends at the tail.
        Insert(obj, -1, false);
    }
    
    /// <summary>
    /// オブジェクトをn番目の位置に挿入する
    /// </summary>
    /// <param name="obj">オブジェクト</param>
    /// <param name="index">挿入位置</param>
    public void Insert(gtObject obj, int index)
    {
        // index is 1-based: 0 or 1 puts the item at the head, 2..Count puts it before the node now
        // at that position, and any other value appends.
        Insert(obj, index, false);
    }

    /// <summary>
    /// オブジェクトをn番目の位置に挿入、または、優先順位を指定して、挿入する
    /// </summary>
    /// <param name="obj">オブジェクト</param>
    /// <param name="priority">挿入位置または、優先順位</param>
    /// <param name="use_priority">優先順位での挿入/挿入位置</param>
    public void Insert(gtObject obj, int priority, bool use_priority)
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        // オブジェクトが存在しない場合は、何も処理しない
        if(obj != null) 
        {
            int index;
            gt_node node = new gt_node(); // 挿入するノード
            
            // The list keeps its own reference, given back when the node is removed or the list is
            // closed or cleared.
            obj.AddReference();
            node.@object = obj;
            node.next = null;
            // 挿入するノードを初期化
            node.priority = !use_priority ? 0 : priority;
            
            // 優先順位あり
            if(use_priority == true)
            {
                // Starts at 1 so that an empty list inserts at the head; a non-empty list
                // overwrites it in the loop below.
                index = 1;

                // 優先順位による挿入位置を検索
                if(1 <= m_count)
                {
                    // Finds the first position whose priority is strictly greater than the new
                    // one, so equal priorities stay ahead of the newcomer. If none is greater the
                    // loop ends with index = m_count + 1, which falls to the append branch.
                    // Example: priorities 1,3,5 and new priority 3 break at index 3, giving
                    // 1,3,3,5. Each m_get_node_by_index call walks from the head.
                    for(index = 1; index <= m_count; ++index)
                    {
                        gt_node gt = null;
                        
                        // index で指定されるノードを取得
                        gt = m_get_node_by_index(index);
                        
                        // 挿入するノードに、ノードに与えられる優先順位が、
                        // 探索して取り出した優先順位より大きい場合は、位置
                        // を決定し、位置決定ループを抜ける
                        if(priority < gt.priority)
                        {
                            break;
                        }
                    }
                }
            }
            else
            {
                // In positional mode the same parameter is the 1-based target position.
                index = priority;
            }
            
            // 挿入位置によるノード挿入順位決定処理開始
            // 先頭へのポインタは、挿入するノードを管理するためのものだが、
            // リストにデータが無い、場合は先頭へのポインタはNULLであるため、
            // ここで、挿入の必要があるかを確認し、チェックを行う
            {
                gt_node gt;
                gt = m_first;
                
                // An empty list takes the new node as both head and tail, whatever the index.
                if(gt == null)    // NULLのチェック
                {
                    m_first = node;
                    m_last = node;
                    node.prev = null;
                }
                else if(index >= 0 && index <= m_count)
                {
                    // Only reached with a non-empty list and 0 <= index <= m_count.
                    switch(index) 
                    {
                    // Positions 0 and 1 both make the node the new head.
                    case 0:
                    case 1:
                        gt.prev = node;
                        node.next = m_first;//挿入するノードの次を最初のデータにする
                        node.prev = null;  //挿入するノードの１つ前要素
                        m_first = node;     //挿入するノードを、先頭位置にする
                        break;
                    // For 2..m_count the node at that position has a predecessor, so gte.prev is
                    // non-null; the new node is linked between the two and takes over that
                    // position. The cursor set by the lookup is replaced after the insert.
                    default:
                      {
                            // 挿入するノードの指定位置にいるノードを取得
                            gt_node gte;
                            
                            // index で指定されるノードを取得
                            gte = m_get_node_by_index(index);
                            
                            // 挿入するノードを１つ前にセットする
                            node.prev = gte.prev;
                            gte.prev.next = node;
                            
                            // 挿入するノードの１つ後に取得したガテノードを
                            // セットする
                            node.next = gte;
                            gte.prev = node;
                        }
                        break;
                    }
                }
                else
                {
                    // Negative indexes and indexes past m_count append; with 3 items, Insert(obj,
                    // 4) and Insert(obj, -1) both add a fourth item at the end.
                    m_last.next = node;              //挿入するノードが最終位置
                    node.prev = m_last;
                    m_last = node;
                }
            }
            // 個数を１増やす
            m_count ++;
            
            // カレントに挿入したノードをセットする
            m_current = node;
        }
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
    }

    /// <summary>
    /// 指定ハンドルを持つオブジェクトを返す
    /// </summary>
    /// <param name="handle">オブジェクトハンドル</param>
    /// <returns>指定オブジェクト</returns>
    public gtObject GetByHandle(int handle)
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        gtObject oj;
        // 目的のハンドルを持つオブジェクトへの参照ポインタを取得
        gt_node node;
        
        // This lookup also moves the cursor to the found node, or to null when the handle is
        // absent.
        node = m_get_node_by_handle(handle);
        // The node reference is read and its reference count increased under the lock.
        oj = node != null ? node.@object : null;
        
        if(oj != null)
        {
            // The returned object carries an extra reference the caller must give back with
            // ReleaseObject.
            oj.AddReference();
        }
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        
        return oj;
    }

    /// <summary>
    /// 指定インデックスを持つオブジェクトを返す
    /// </summary>
    /// <param name="index">オブジェクトインデックス</param>
    /// <returns>指定オブジェクト</returns>
    public gtObject GetByIndex(int index)
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        gtObject oj;        // オブジェクトポインタ
        // 目的のインデックスを持つオブジェクトへの参照ポインタを取得
        gt_node node;
        // Index is 1-based; 0, negatives and values past Count yield null. The cursor moves to the
        // result.
        node = m_get_node_by_index(index);

        oj = node != null ? node.@object : null;

        if(oj != null)
        {
            oj.AddReference();
        }
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        return oj;
    }

    /// <summary>
    /// 指定インデックスを持つオブジェクトのハンドルを返す
    /// </summary>
    /// <param name="index">オブジェクトインデックス</param>
    /// <returns>指定オブジェクトのハンドル</returns>
    public int GetHandleByIndex(int index)
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        int r;  // 戻り値
        // ノードポインタ
        gt_node node;
        // カウンタ
        int count;

        node = m_first;
        count = 1;
        r = 0;
        
        // リストを先頭から探索
        if(node != null)
        {
            // Counts positions from 1; when the walk runs off the end node is null and 0 is
            // returned, so 0 also means not found. With 3 items, index 2 stops on the second node,
            // and index 0 or 4 returns 0. Unlike GetByIndex, the cursor is not moved.
            do
            {
                // インデックスのチェック（等しければ見つかったので終了）
                if(count == index)
                {
                    break;
                }
                count ++;
                
                // つぎのノードポインタを得る
                node = node.next;
            }while(node != null);
            
            if(node != null)
            {
                r = node.@object.GetHandle();
            }
        }
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        
        return r;
    }

    /// <summary>
    /// 指定ハンドルを持つオブジェクトのインデックスを返す
    /// </summary>
    /// <param name="handle">オブジェクトハンドル</param>
    /// <returns>オブジェクトインデックス</returns>
    public int GetIndexByHandle(int handle)
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        int r;  // 戻り値
        // カウンタ
        int count;
        
        // ノードポインタ
        gt_node node;

        count = 1;
        r = 0;
        node = m_first;
        
        // Returns the 1-based position of the first node whose object has this handle, or 0 when
        // none does; the cursor is not moved.
        if(node != null)
        {
            // リストを先頭から探索
            do
            {
                // ハンドルのチェック（等しければ見つかったので終了）
                if(node.@object.GetHandle() == handle)
                {
                    break;
                }
                
                // つぎのノードポインタを得る
                node = node.next;
                
                count ++;
            }while(node != null);
            
            if(node != null)
            {
                r = count;
            }
        }
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        return r;//見つからなければ０
    }

    /// <summary>
    /// 先頭にあるオブジェクトを返す
    /// </summary>
    /// <returns>オブジェクト</returns>
    public gtObject First()
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        // Current() is called while this section is held; Monitor lets the same thread enter
        // again, so it does not block. The returned object carries an added reference.
        m_current = m_first;

        gtObject r = null;
        r = Current();
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        return r;
    }

    /// <summary>
    /// ひとつ後のオブジェクトを返す
    /// </summary>
    /// <returns>オブジェクト</returns>
    public gtObject Next()
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        gtObject r;
        // カレントノードを次のノードに進める
        gt_node node;
        node = m_current;
        
        // Past the tail the cursor becomes null, after which Next and Prev keep returning null
        // until First, Last or another positioning call.
        if(node != null)
        {
            m_current = node.next;//カレントを次のノードへ進める
        }

        r = Current();
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        
        return r;
    }

    /// <summary>
    /// ひとつ前のオブジェクトを返す
    /// </summary>
    /// <returns>オブジェクト</returns>
    public gtObject Prev()
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        gtObject r;
        // カレントノードを前のノードに戻す
        gt_node node;
        node = m_current;

        if(node != null)
        {
            // Moving before the head likewise leaves the cursor null.
            m_current = node.prev; //カレントを前のノードへ戻す
        }

        r = Current();
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        
        return r;
    }

    /// <summary>
    /// 最後にあるオブジェクトを返す
    /// </summary>
    /// <returns>オブジェクト</returns>
    public gtObject Last()
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        m_current = m_last;

        gtObject r = null;
        r = Current();
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        return r;
    }

    /// <summary>
    /// カレントのノードポインタを退避
    /// </summary>
    public void StoreCurrentGtNode()
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        // ノードポインタ（一時的）
        gt_node node;
        node = m_current;
        // カレントのノードポインタを一時的に保存 
        m_stored = node;
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
    }

    /// <summary>
    /// 保存したカレントのノードポインタを復元
    /// </summary>
    public void RestoreCurrentGtNode()
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        // 保存したカレントのノードポインタをカレントへ
        m_current = m_stored; 
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
    }

    /// <summary>
    /// カレントにするノードを指定
    /// </summary>
    /// <param name="node">ノード</param>
    public void SetCurrentGtNode(gt_node node)
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        // Any node, or null, is accepted without checking that it is linked into this list.
        m_current = node;         // カレントに引き数を設定
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
    }

    /// <summary>
    /// 現在のノードを返す
    /// </summary>
    /// <returns>ノードポインタ</returns>
    public gt_node GetCurrentGtNode()
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        // ノード
        gt_node r = m_current;
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        
        return r;
    }

    /// <summary>
    /// 位置をリストの先頭に進める
    /// </summary>
    public void FirstPosition()
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        m_current = m_first;

        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
    }

    /// <summary>
    /// 次のオブジェクトを取得し 現在位置を次にセットする
    /// </summary>
    /// <returns>オブジェクトポインタ</returns>
    public gtObject NextImmediate()
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        gtObject r;
        
        // カレントノードを次のノードに進める
        gt_node node;

        // Unlike Next, the object at the cursor is fetched first and the cursor advanced
        // afterwards, so FirstPosition followed by NextImmediate until null visits every item
        // once, the first included.
        r = Current();
        
        node = m_current;
        
        if(node != null)
        {
            m_current = node.next; //カレントを次へ進める
        }
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        
        return r;
    }

    /// <summary>
    /// カレントにあるオブジェクトを返す
    /// </summary>
    /// <returns>オブジェクトポインタ</returns>
    public gtObject Current()
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        gtObject r;
        gt_node node;
        node = m_current;
        // A null cursor, on an empty list or after walking past an end, yields null.
        r = node != null ? node.@object : null;
        
        if(r != null)
        {
            // Each non-null result comes back with one added reference, including when reached
            // through First, Next, Prev, Last and NextImmediate.
            r.AddReference();
        }
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        
        return r;
    }

    /// <summary>
    /// 格納されているオブジェクトの数を返す
    /// </summary>
    /// <returns>格納数</returns>
    public int Count()
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        int r = m_count;
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        return r;
    }

    /// <summary>
    /// 格納されているオブジェクトの数を返す
    /// </summary>
    /// <returns>格納数</returns>
    public int GetLength()
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        // Returns the same value as Count().
        int r = m_count;
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        return r;
    }

    /// <summary>
    /// 指定ハンドルを持つオブジェクトがあるかを返す
    /// </summary>
    /// <param name="handle">オブジェクトハンドル</param>
    /// <returns>true:存在する</returns>
    public bool Exists(int handle)
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        // 目的のハンドルを持つオブジェクトへの参照ポインタを取得
        gt_node node = m_get_node_by_handle(handle);
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        
        // The lookup above also moved the cursor to the match, or to null.
        return node != null ? true : false;
    }

    /// <summary>
    /// 指定したオブジェクトが存在するかを返す
    /// </summary>
    /// <param name="obj">オブジェクト</param>
    /// <returns>true:存在する</returns>
    public bool Exists(gtObject obj)
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        // 目的のハンドルを持つオブジェクトへの参照ポインタを取得
        gt_node temp = null;
        
        if(obj != null)
        {
            // Matching is by handle, so another object carrying the same handle also counts; a
            // null obj gives false and leaves the cursor alone.
            temp = m_get_node_by_handle(obj.GetHandle());
        }
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }

        return(temp != null ? true : false);
    }

    /// <summary>
    /// リストのソートを行う
    /// </summary>
    /// <param name="func">ソート方法</param>
    public void InsertionSort(gtICompare func)
    {
        InsertionSort(func, false);
    }
    
    /// <summary>
    /// 指定した方向にリストのソートを行う
    /// </summary>
    /// <param name="func">ソート方法</param>
    /// <param name="desc">並び順（降順 true/昇順 false）</param>
    public void InsertionSort(gtICompare func, bool desc)
    {
        gt_node node0; // ノード
        gt_node node1; // ノード
        gt_node node2; // ノード

        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        // Lists of 0 or 1 items are left as they are.
        if(m_count > 1) 
        {
            node1 = m_first.next;
            
            if(node1 != null) 
            {
                // Only the objects move between nodes; links and each node's priority value stay
                // in place. For every node from the second on, the walk goes back to the head,
                // comparing each adjacent pair and swapping those out of order, with no early
                // stop. Ascending example on 5,3,4: 5 > 3 swaps to 3,5,4, then 5 > 4 swaps to
                // 3,4,5, and 3 against 4 leaves it.
                do
                {
                    node0 = node1.prev;
                    node2 = node1;
                    
                    if(node0 != null) 
                    {
                        do 
                        {
                            int r; // 戻り値
                            
                            // The cursor keeps its node, which may now hold a different object;
                            // reference counts are not touched.
                            r = func.Compare(node0.@object, node2.@object);
                            
                            // 昇順
                            if(desc == false)
                            {
                                // 指定オブジェクトとの比較作業
                                if(r > 0)
                                {
                                    // オブジェクトを交換
                                    gtObject o;
                                    
                                    o = node2.@object;
                                    node2.@object = node0.@object;
                                    node0.@object = o;
                                }
                            }
                            else    // 降順
                            {
                                // 指定オブジェクトとの比較作業
                                if(r < 0)
                                {
                                    // オブジェクトを交換
                                    gtObject o;
                                    
                                    // Descending mode swaps when the earlier object compares
                                    // smaller.
                                    o = node2.@object;
                                    node2.@object = node0.@object;
                                    node0.@object = o;
                                }
                            }
                            
                            // さらに、BACKするかチェック
                            node2 = node0;
                            node0 = node0.prev; 
                            
                        } while(node0 != null);
                    }
                    node1 = node1.next;
                } while(node1 != null);
            }
        }
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
    }

    /// <summary>
    /// 指定オブジェクトをリストから検索する
    /// </summary>
    /// <param name="compare">比較方法</param>
    /// <param name="target">対象オブジェクト</param>
    /// <returns>検索結果</returns>
    public gtObject FindObject(gtICompare compare, gtObject target)
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        // ノードポインタ
        gt_node node;
        gtObject result;
        
        result = null;

        // With a null comparer or target nothing is searched and the cursor stays; otherwise the
        // cursor ends on the match, or null.
        if(compare != null && target != null)
        {
            node = m_first;
            
            if(node != null) 
            {
                // Takes the first object for which compare.Compare(object, target) returns 0, with
                // the stored object as first argument and target as second.
                do 
                {
                    result = node.@object;
                    if(compare.Compare(result, target) == 0)
                    {
                        break;
                    }
                    node = node.next;
                    result = null;
                } while (node != null);
            }

            // Currentノードを検索したノードに設定
            m_current = node;
        }
        
        if(result != null)
        {
            result.AddReference();
        }
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        
        return result;
    }

    /// <summary>
    /// 指定したオブジェクトが存在するかを返す
    /// </summary>
    /// <param name="compare">比較方法</param>
    /// <param name="target">対象オブジェクト</param>
    /// <returns>結果</returns>
    public bool EqualObject(gtICompare compare, gtObject target)
    {
        gtObject o;
        o = FindObject(compare, target);
        
        bool b = o != null ? true : false;
        
        // FindObject added a reference for the caller; it is given back here, so the check leaves
        // counts unchanged except during runtime shutdown. FindObject also moved the cursor.
        if(o != null)
        {
        unsafe
        {
            if(Environment.HasShutdownStarted == false)
            {
                if(o.ReleaseObject() == 0)
                {
                   gtObject local_ptr = o;
                   if(local_ptr != null)
                   {
                       local_ptr.DestroyObject();
                   }
                }
            }
        }
        }
        
        return b;
    }

    /// <summary>
    /// スレッドセーフの設定
    /// </summary>
    /// <param name="v">true:スレッドセーフ</param>
    public void SetThreadSafe(bool v)
    {
        // Turning it on creates the section once; turning it off drops it, after which methods run
        // without locking.
        if(v == true)
        {
            if(m_csList == null)
            {
                m_csList = new gtCriticalSection();
            }
        }
        if(v == false)
        {
            gtCriticalSection ptr = m_csList;
            if(ptr != null)
            {
                ptr.Destroy(); m_csList = null;
            }
        }
    }

    /// <summary>
    /// Creates the section on demand, so calling Lock also turns locking on for every later call;
    /// each Lock needs an Unlock on the same thread, as Monitor requires.
    /// </summary>
    public void Lock()
    {
        if(m_csList == null)
        {
            m_csList = new gtCriticalSection();
        }
        
        m_csList.Lock();
    }

    public void Unlock()
    {
        gtCriticalSection ptr = m_csList;
        if(ptr != null)
        {
            ptr.Unlock();
        }
    }

    /// <summary>
    /// イテレータを取得する
    /// </summary>
    /// <returns>イテレータ</returns>
    public gtIterator GetIterator(bool reversed)
    {
        gtIterator r = null;
        
        // A reversed iterator is built from the tail node, a forward one through the other
        // overload from the head, taken as they are at this moment.
        if(reversed)
        {
            unsafe
            {
            gtCriticalSection cs = m_csList;
            if(cs != null)
            {
                cs.Lock();
            }
            }
            r = new gtIterator(m_last); // 逆順
            unsafe
            {
            gtCriticalSection cs = m_csList;
            if(cs != null)
            {
                cs.Unlock();
            }
            }
        }
        else
        {
            r = GetIterator();
        }
        
        return r;
    }

    /// <summary>
    /// イテレータを取得する
    /// </summary>
    /// <returns>イテレータ</returns>
    public gtIterator GetIterator()
    {
        // クリティカルセクションロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Lock();
        }
        }
        gtIterator r = new gtIterator(m_first);
        
        // クリティカルセクションアンロック
        unsafe
        {
        gtCriticalSection cs = m_csList;
        if(cs != null)
        {
            cs.Unlock();
        }
        }
        
        return r;
    }

    /// <summary>
    /// ノードを削除する
    /// </summary>
    /// <param name="node">ポインタ</param>
    private void m_RemoveNode(gt_node node)
    {
        // node must belong to this list or be null; null is ignored.
        gt_node next;             //  次のノードへのポインタ用
        gt_node prev;             //  前のノードへのポインタ用

        // 削除ポインタがNULLでない場合
        if(node != null)
        {
            // 次を取る
            next = node.next;

            // 前を取る
            prev = node.prev;
            
            // Relinks for four cases: the only node leaves head and tail null, the tail hands the
            // tail to prev, the head hands the head to next, and a middle node joins its
            // neighbours. Afterwards the count drops by one and the cursor returns to the head,
            // whatever it pointed at.
            if(next == null)    // 削除する次のnodeがNULLかどうか？
            {
                // 前もnullだったら、リンクにデータは存在しなかったのだ
                if(prev == null)
                {
                    m_first = null;
                    m_last = null;
                }
                else   // prev が NULLじゃなかったら prev を最終データに指定する
                {
                    m_last = prev;
                    prev.next = null;
                }
            }
            else
            {
                next.prev = prev;
            }

            if(prev == null)
            {
                if(next != null)
                {
                    m_first = next;
                    next.prev = null;
                }
            }
            else
            {
                prev.next = next;
            }
            
            // List の要素であるオブジェクトも解放する
            if(node.@object != null)
            {
            unsafe
            {
                if(Environment.HasShutdownStarted == false)
                {
                    // Gives back the list's reference; a count of zero destroys the object.
                    if(node.@object.ReleaseObject() == 0)
                    {
                       gtObject local_ptr = node.@object;
                       if(local_ptr != null)
                       {
                           local_ptr.DestroyObject();
                       }
                    }

                    node.@object = null;
                }
            }
            }

            // gt_node は、newで要素を生成しているので、
            // ここでまとめてdelete する
            node.DestroyNode();
            
            // nodeの数を1つ減らす    
            m_count --;
            
            // カレントを先頭に戻す
            m_current = m_first;
        }
    }

    /// <summary>
    /// 指定したハンドルを持つノードへの参照を返す
    /// </summary>
    /// <param name="handle">ハンドル</param>
    /// <returns>ノードポインタ</returns>
    private gt_node m_get_node_by_handle(int handle)
    {
        // ノードポインタ
        gt_node node;

        node = m_first;
        
        if(node != null) 
        {
            // A linear scan from the head returns the first node whose object has this handle;
            // every node must hold an object.
            do
            {
                if(node.@object.GetHandle() == handle)
                {
                    break;
                }
                // 次のノードをポイント
                node = node.next;
            } while(node != null);
        }
        
        // The cursor is set to the result, null when not found, which is why handle lookups move
        // it.
        m_current = node;

        return node;
    }

    /// <summary>
    /// 指定したインデックスを持つノードへの参照を返す
    /// </summary>
    /// <param name="index">インデックス</param>
    /// <returns>ノードポインタ</returns>
    private gt_node m_get_node_by_index(int index)
    {
        // ノードポインタ
        gt_node node;

        // カウンタ
        int cnt;
        
        node = m_first;
        cnt = 1;
        
        // Counts from 1: index 1 returns the head and index k follows k-1 links. Index 0 or a
        // negative never equals cnt, so the walk runs off the end and returns null, as does an
        // index past the tail.
        if(node != null) 
        {
            // メインのループ
            while(index != cnt)
            {
                cnt ++;
                // 次のノードをポイント
                node = node.next;
                if(node == null)
                {
                    break;
                }
            }
        }
        // The cursor moves to the result here too.
        m_current = node;

        return node;
    }

    /// <summary>
    /// 破棄する
    /// </summary>
    public void DestroyList()
    {
        // Only suppresses finalization; nodes and item references are untouched, and items are
        // released only by Close, Clear or removal.
        GC.SuppressFinalize(this);
    }
}
}
