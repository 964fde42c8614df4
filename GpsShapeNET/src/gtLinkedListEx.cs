/*
 * Presents the 1-based gtLinkedList with 0-based positions. Positions passed in are raised by one
 * and positions returned are lowered by one, so GetByIndex(0) reads the base's first element.
 */
using System;
using System.Reflection;
using GpsToolsNET;
namespace GpsShapeNET
{
	// Linked list with first index start on 0.
	internal class gtLinkedListEx : gtLinkedList
	{
		public gtLinkedListEx() {}
		public void Insert(gtObject element)
		{
			base.Insert(element, -1, false);
		}
		
		// index starts on 0.
		public void Insert(gtObject obj, int index)
		{
			int rtindex;
			// Every negative position collapses to the base's -1, the same value the one-argument
			// Insert passes.
			if(index < 0) rtindex = -1;
			else rtindex = index + 1;
			base.Insert(obj, rtindex, false);
		}

		public void Insert(gtObject obj, int priority, bool use_priority)
		{
			// Unlike the other overloads, this one passes the position through unshifted.
			base.Insert(obj, priority, (use_priority));
		}

		public gtObject GetByIndex(int index)
		{
			return base.GetByIndex(index+1);
		}

		public int GetHandleByIndex(int index)
		{
			return base.GetHandleByIndex(index + 1);
		}

		public int GetIndexByHandle(int handle)
		{
			return base.GetIndexByHandle(handle) - 1;
		}
		public void Destroy()
		{
			GC.SuppressFinalize(this);
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
		}
	}
}
