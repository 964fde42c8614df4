/*
 * Holds an ordered, lock-guarded list of draw objects under a reference-counted name, with an
 * enabled flag and a dirty flag. Insert, remove and clear set the dirty flag and keep a counter
 * that feeds the AUTO buffer mode. GetDrawHandle lazily builds an off-screen buffer sized from a
 * parent handle, tinted with the layer's transparent colour. Later calls to SetBufferMode and
 * SetTransparentColor go straight to that buffer if it exists, and are only stored otherwise.
 */
using System;
using System.Reflection;
using GpsToolsNET;

namespace GpsViewNET
{
	internal class gtLayer : gtObject
	{
		/// <summary>
		/// Buffer modes: AUTO follows m_iBufferObjects, while ALWAYS and NEVER force buffering on
		/// or off.
		/// </summary>
		private const int GT_BUFFERMODE_AUTO = 0;
		private const int GT_BUFFERMODE_ALWAYS = 1;
		private const int GT_BUFFERMODE_NEVER = 2;

		public unsafe gtLayer(sbyte* name, gtThreadDrawing thread)
		{
			// Set to true only once construction has finished; if anything throws first, the
			// finally block destroys the half-built base object.
			bool exit_for_exception=false;
			try
			{
				m_init(thread);
				m_name = new gtString(name);
				exit_for_exception=true;
			}finally
			{
				if (!exit_for_exception)
				{
					base.Destroy();
				};
			};
		}

		public gtLayer(gtString name, gtThreadDrawing thread)
		{
			bool exit_for_exception=false;
			try
			{
				m_init(thread);
				if (name != null)
					name.AddReference();
				// m_init has just set m_name to null, so this release is skipped and the incoming
				// name, with its added reference, is stored.
				if (m_name != null && !Environment.HasShutdownStarted)
				{
					if (m_name.ReleaseObject() == 0)
					{
						gtString _p = m_name;
						if (_p != null) _p.Destroy();
					}
					m_name = null;
				}
				m_name = name;
				/* steal reference */
				exit_for_exception=true;
			}finally
			{
				if (!exit_for_exception)
				{
					base.Destroy();
				};
			};
		}

		public bool GetEnabled()
		{
			return m_enabled;
		}

		public void SetEnabled(bool v)
		{
			if (v != m_enabled)
			{
				// The layer is marked dirty only when the value actually changes.
				m_dirty = true;
				m_enabled = v;
			}
		}

		public gtDrawObject GetLastObject()
		{
			return (gtDrawObject)m_objects.Last();
		}

		public gtDrawObject GetPrevObject()
		{
			return (gtDrawObject)m_objects.Prev();
		}


		public gtDrawObject GetFirstObject()
		{
			return (gtDrawObject)m_objects.First();
		}


		public gtDrawObject GetNextObject()
		{
			return (gtDrawObject)m_objects.Next();
		}


		public bool RemoveObject(gtDrawObject a)
		{
			/* if the object changes the bufferable state */
			m_dirty = true;
			// Objects whose GetType() returns 7 add one to m_iBufferObjects on insert and remove
			// one here.
			if (a.GetType() == 7)
				m_iBufferObjects--;

			int count;
			bool retval;
			m_csLayer.Lock();
			retval = m_objects.Remove(a.GetHandle());
			count = m_objects.Count();
			m_csLayer.Unlock();
			// After removal, the counter drops once more if more than 100 objects remain, matching
			// the increment InsertObject makes when the count exceeds 100.
			if (count > 100)
				m_iBufferObjects--;

			return retval;
		}

		public void InsertObject(gtDrawObject o, int index)
		{
			/* if the object changes the bufferable state */
			m_dirty = true;
			int count;
			m_csLayer.Lock();
			m_objects.Insert(o, index, false);
			count = m_objects.Count();
			m_csLayer.Unlock();
			if (o.GetType() == 7)
				m_iBufferObjects++;

			if (count > 100)
				m_iBufferObjects++;
		}

		public void Clear()
		{
			m_dirty = true;
			// Cleared under the layer lock; m_iBufferObjects is reset with the list.
			m_csLayer.Lock();
			m_objects.Clear();
			m_iBufferObjects = 0;
			m_csLayer.Unlock();
		}

		public int GetObjectIndex(gtDrawObject a)
		{
			return m_objects.GetIndexByHandle(a.GetHandle());
		}


		public gtDrawObject GetObjectByHandle(int handle)
		{
			return (gtDrawObject)m_objects.GetByHandle(handle);
		}


		public gtDrawObject GetObjectByIndex(int index)
		{
			return (gtDrawObject)m_objects.GetByIndex(index);
		}

		public gtString GetName()
		{
			gtString name = m_name;
			// The caller gets an added reference to the name and must release it.
			if (name != null) name.AddReference();
			return m_name;
		}

		public unsafe bool CompareNames(sbyte* name)
		{
			return m_name.Compare(name);
		}

		public bool CompareNames(gtString name)
		{
			return m_name.Compare(name);
		}


		public bool CompareLayers(gtLayer a)
		{
			return m_name.Compare(a.m_name);
		}

		public bool GetDirty()
		{
			return m_dirty;
		}

		public void SetDirty(bool v)
		{
			m_dirty = v;
		}

		public gtDrawHandle GetDrawHandle(gtDrawHandle parent)
		{
			if (m_drawHandleBuffer == null)
			{
				// The buffer is created only on the first call and then reused; it shares the
				// parent's draw lock and takes the parent's width, height and colour depth.
				gtDrawHandle _n = new gtDrawHandle(parent.GetDrawLock(), true);
				m_drawHandleBuffer = _n;
				// Packs the colour with red in the lowest byte, so the default 128,128,128 becomes
				// 0x808080 and 255,0,0 becomes 0x0000FF.
				m_drawHandleBuffer.SetTransparentColor(((uint)(byte)m_b << 8 | (byte)m_g) << 8 | (byte)m_r);

				/* member of parent, only need ref */
				m_drawHandleBuffer.CreateBufferBitmap(parent.GetWidth(),
									  parent.GetHeight(),
									  parent.GetColorDepth());
			}

			gtDrawHandle tmp = m_drawHandleBuffer;
			// Each call adds a reference that the caller must release.
			if (tmp != null) tmp.AddReference();

			return m_drawHandleBuffer;
		}

		/* bufferable options */
		public void SetBufferMode(int v)
		{
			gtDrawHandle handle;
			// Under AUTO, buffering is on while m_iBufferObjects is above zero; any other value
			// except NEVER turns it on.
			if (v == GT_BUFFERMODE_AUTO)
			{
				handle = m_drawHandleBuffer;
				if (handle != null)
					handle.SetBuffer((m_iBufferObjects > 0) ? true : false);

			}
			else
			{
				handle = m_drawHandleBuffer;
				if (handle != null)
					handle.SetBuffer((v != GT_BUFFERMODE_NEVER) ? true : false);
			}
			m_bufferMode = v;
		}

		public int GetBufferMode()
		{
			return m_bufferMode;
		}

		/// <summary>
		/// An explicit ALWAYS or NEVER mode is reported as set; only AUTO is resolved against the
		/// object count.
		/// </summary>
		public int GetInternalBufferMode()
		{
			// Any stored value other than ALWAYS, including values outside the three modes, starts
			// out as NEVER.
			int retval = (m_bufferMode == GT_BUFFERMODE_ALWAYS) ? GT_BUFFERMODE_ALWAYS : GT_BUFFERMODE_NEVER;
			if (m_bufferMode == GT_BUFFERMODE_AUTO)
			{
				retval = (m_iBufferObjects > 0) ? GT_BUFFERMODE_ALWAYS : GT_BUFFERMODE_NEVER;
			}
			return retval;
		}

		public unsafe void GetTransparentColor(int* r, int* g, int* b)
		{
			*r = m_r;
			*g = m_g;
			*b = m_b;
		}

		public void SetTransparentColor(int r, int g, int b)
		{
			m_r = r;
			m_g = g;
			m_b = b;
			gtDrawHandle dh = m_drawHandleBuffer;
			if (dh != null)
				dh.SetTransparentColor(((uint)(byte)b << 8 | (byte)g) << 8 | (byte)r);
		}



		public bool IsObjectOnLayer(gtDrawObject @object)
		{
			bool equal = false;
			gtObject o;
			// Compares by reference, not by name; each object the iterator hands back is released
			// before moving on, the matching one after the loop ends, and the iterator itself
			// last.
			gtIterator it = m_objects.GetIterator();
			o = it.GetObject();
			if (o != null)
			{
				do
				{
					if ((object)o == (object)@object)
					{ equal = true; break; }
					if (o != null && !Environment.HasShutdownStarted && o.ReleaseObject() == 0) o.Destroy();
					it.Next();
					o = it.GetObject();
				} while (o != null);
				if (o != null && !Environment.HasShutdownStarted && o.ReleaseObject() == 0) o.Destroy();
			}
			if (it != null && !Environment.HasShutdownStarted && it.ReleaseObject() == 0) it.Destroy();
			return equal;
		}

		public gtIterator GetIterator(bool reversed)
		{
			return m_objects.GetIterator(reversed);
		}

		public gtIterator GetIterator()
		{
			return m_objects.GetIterator();
		}

		public void Lock()
		{
			// Takes the same critical section that guards insert, remove and clear.
			m_csLayer.Lock();
		}

		public void Unlock()
		{
			m_csLayer.Unlock();
		}


		private void m_init(gtThreadDrawing viewer)
		{
			/* virtuals */
			m_thread = null;
			m_name = null;
			m_objects = new gtLinkedList();
			m_enabled = true;
			m_dirty = false;

			m_csLayer = new gtCriticalSection();
			m_drawHandleBuffer = null;
			m_bufferMode = GT_BUFFERMODE_AUTO;
			m_iBufferObjects = 0;
			// New layers start with a mid-grey transparent colour, AUTO buffering, enabled and not
			// dirty.
			m_r = 128;
			m_g = 128;
			m_b = 128;


			if (viewer != null) viewer.AddReference();
			// m_thread was set to null above, so no release happens and the viewer is stored with
			// the reference added just before.
			if (m_thread != null && !Environment.HasShutdownStarted)
			{
				if (m_thread.ReleaseObject() == 0)
				{
					gtThreadDrawing _p = m_thread;
					if (_p != null) _p.Destroy();
				}
				m_thread = null;
			}
			m_thread = viewer;
			/* steal reference */
		}


		public void Destroy()
		{
			GC.SuppressFinalize(this);
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
		}
		gtString m_name;
		gtLinkedList m_objects;
		bool m_enabled;
		bool m_dirty;
		int m_bufferMode;
		int m_iBufferObjects;
		gtThreadDrawing m_thread;
		gtCriticalSection m_csLayer;
		gtDrawHandle m_drawHandleBuffer;
		int m_r, m_g, m_b;

	}
}
