/*
 * A doubly linked node holding one gtObject and an integer priority; gtLinkedList does all linking
 * and reference handling.
 */
using System;

namespace GpsViewNET
{
    internal class gt_node
    {
        public gt_node next;        // 次のノード
        public gt_node prev;        // 前のノード
        public gtObject @object;    // 格納オブジェクト
        /// <summary>
        /// Set only when inserting with use_priority; positional inserts leave 0.
        /// </summary>
        public int priority;        // 優先順位

    public gt_node()
    {
        next = null;
        prev = null;
    }

    /// <summary>
    /// 破棄する
    /// </summary>
    public void DestroyNode()
    {
        GC.SuppressFinalize(this);
    }
}
}
