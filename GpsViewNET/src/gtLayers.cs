/*
 * Keeps an ordered, lock-guarded list of drawing layers, tracks which one is active, and finds,
 * moves and deletes draw objects by walking those layers, mostly from the last layer back to the
 * first. Layers and strings are reference counted: a holder calls AddReference, and whoever brings
 * the count to zero with ReleaseObject calls DestroyObject, a step skipped once the runtime is
 * shutting down. The list has one cursor that First, Last, Next and Prev move and Current reads,
 * so the walks depend on call order, such as GetLastEnabledObject before repeated
 * GetPrevEnabledObject calls. A collection dirty flag, together with each layer's own flag, tells
 * whether anything needs redrawing.
 */
using gtConst;

namespace GpsViewNET
{
	using System;
	using System.Runtime.InteropServices;
	using System.Reflection;
	using System.Runtime.CompilerServices;
	using System.Threading;
	using System.Windows.Forms;
	using gtLib;

	internal class gtLayers : gtObject
	{
		/// <summary>
		/// Layers in list order, first to last; the single cursor of this list is shared by every
		/// walk in this class, so two interleaved walks move each other's position.
		/// </summary>
		private gtLinkedList m_list;
		/// <summary>
		/// Holds its own reference, taken in NewLayer or SetActiveLayer, apart from any reference
		/// the caller got back.
		/// </summary>
		private gtLayer m_active_layer;
		/// <summary>
		/// Set when a layer is added, removed or moved; GetDirty also asks every layer, and only
		/// SetDirty(false) clears it.
		/// </summary>
		private bool m_dirty;
		private gtThreadDrawing m_thread;
		/// <summary>
		/// Guards m_list and its cursor; several methods take it again while already holding it,
		/// nesting an inner Lock/Unlock pair inside an outer one.
		/// </summary>
		private gtCriticalSection m_layersLock;

		public gtLayers(gtThreadDrawing thread)
		{
			this.m_list = new gtLinkedList();
			this.m_active_layer = null;
			this.m_dirty = false;
			this.m_layersLock = new gtCriticalSection();
			// The collection keeps a reference to the drawing thread and passes it to every layer
			// it creates.
			if (thread != null)
			{
				thread.AddReference();
			}
			this.m_thread = thread;
		}

		/// <summary>
		/// Appends a new layer, drawn over the earlier ones; the first layer becomes the active
		/// one. The caller receives the layer with a reference.
		/// </summary>
		public gtLayer NewLayer(gtString name)
		{
			gtLayer layer = new gtLayer(name, this.m_thread);
			this.m_layersLock.Lock();
			this.m_list.Insert(layer, -1, false);
			if (this.m_active_layer == null)
			{
				// This extra reference belongs to m_active_layer, so the reference returned at the
				// end still belongs to the caller.
				layer.AddReference();
				this.m_active_layer = layer;
			}
			this.m_dirty = true;
			this.m_layersLock.Unlock();
			return layer;
		}

		/// <summary>
		/// Removes the layer and its objects; when it was the active layer, the last layer left
		/// becomes the active one.
		/// </summary>
		public void DeleteLayer(gtLayer layer)
		{
			this.m_layersLock.Lock();
			// Only a layer found in the list is cleared and marks the collection dirty; null or a
			// layer from elsewhere leaves everything unchanged.
			if (layer != null && this.m_list.Remove(layer.GetHandle()))
			{
				layer.Clear();
				if (this.m_active_layer == layer)
				{
					// Last hands back a referenced layer and SetActiveLayer takes its own, so the
					// one from Last is released just after; with no layers left this is null and
					// no layer is active.
					gtLayer last = this.m_list.Last() as gtLayer;
					this.SetActiveLayer(last);
					if (last != null && !System.Environment.HasShutdownStarted && last.ReleaseObject() == 0)
					{
						last.DestroyObject();
					}
				}
				this.m_dirty = true;
			}
			this.m_layersLock.Unlock();
		}

		/// <summary>
		/// Makes the layer of that name the active one, where new objects go, and creates it when
		/// there is none. The caller receives the layer with a reference.
		/// </summary>
		public gtLayer ActiveLayer(gtString name)
		{
			// GetLayerByName and NewLayer lock again inside this outer hold, so lookup and
			// creation happen under one hold.
			this.m_layersLock.Lock();
			gtLayer layer = this.GetLayerByName(name);
			if (layer == null)
			{
				layer = this.NewLayer(name);
			}
			this.SetActiveLayer(layer);
			this.m_layersLock.Unlock();
			return layer;
		}

		/// <summary>
		/// Sets the active layer; the collection holds a reference to it. The reference passed in
		/// stays with the caller.
		/// </summary>
		private void SetActiveLayer(gtLayer layer)
		{
			// Referencing the new layer before releasing the old keeps the count above zero when
			// the same layer is set again.
			if (layer != null)
			{
				layer.AddReference();
			}
			if (this.m_active_layer != null && !System.Environment.HasShutdownStarted && this.m_active_layer.ReleaseObject() == 0)
			{
				this.m_active_layer.DestroyObject();
			}
			this.m_active_layer = layer;
		}

		public int GetCount()
		{
			this.m_layersLock.Lock();
			int ret = this.m_list.Count();
			this.m_layersLock.Unlock();
			return ret;
		}

		public gtLayer GetLayerByIndex(int index)
		{
			this.m_layersLock.Lock();
			gtObject ret = this.m_list.GetByIndex(index);
			this.m_layersLock.Unlock();
			return ret as gtLayer;
		}

		/// <summary>
		/// Walks from the last layer back to the first and returns the first name match, so among
		/// duplicate names the one nearest the end wins; null when none match. The match keeps the
		/// reference the list handed out, while each name string and rejected layer is released.
		/// </summary>
		public gtLayer GetLayerByName(gtString name)
		{
			this.m_layersLock.Lock();
			// The lock covers only each cursor move, not the comparisons between moves.
			gtLayer layer = this.m_list.Last() as gtLayer;
			this.m_layersLock.Unlock();
			if (layer != null)
			{
				do
				{
					gtString layerName = layer.GetName();
					bool found = name.Compare(layerName);
					if (layerName != null && !System.Environment.HasShutdownStarted && layerName.ReleaseObject() == 0)
					{
						layerName.DestroyObject();
					}
					if (found)
					{
						break;
					}
					if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
					{
						layer.DestroyObject();
					}
					this.m_layersLock.Lock();
					layer = this.m_list.Prev() as gtLayer;
					this.m_layersLock.Unlock();
				}
				while (layer != null);
			}
			return layer;
		}

		/// <summary>
		/// Steps back from the last layer past disabled ones, releasing each, and leaves the cursor
		/// on the result; null when no layer is enabled.
		/// </summary>
		public gtLayer GetLastEnabledLayer()
		{
			this.m_layersLock.Lock();
			gtLayer layer = this.m_list.Last() as gtLayer;
			if (layer != null)
			{
				while (!layer.GetEnabled())
				{
					if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
					{
						layer.DestroyObject();
					}
					layer = this.m_list.Prev() as gtLayer;
					if (layer == null)
					{
						break;
					}
				}
			}
			this.m_layersLock.Unlock();
			return layer;
		}

		/// <summary>
		/// Continues backward from wherever the cursor sits, so it follows GetLastEnabledLayer or
		/// an earlier backward step.
		/// </summary>
		public gtLayer GetPrevEnabledLayer()
		{
			this.m_layersLock.Lock();
			gtLayer layer = this.m_list.Prev() as gtLayer;
			if (layer != null)
			{
				while (!layer.GetEnabled())
				{
					if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
					{
						layer.DestroyObject();
					}
					layer = this.m_list.Prev() as gtLayer;
					if (layer == null)
					{
						break;
					}
				}
			}
			this.m_layersLock.Unlock();
			return layer;
		}

		/// <summary>
		/// Forward counterpart of GetLastEnabledLayer, starting at the first layer.
		/// </summary>
		public gtLayer GetFirstEnabledLayer()
		{
			this.m_layersLock.Lock();
			gtLayer layer = this.m_list.First() as gtLayer;
			if (layer != null)
			{
				while (!layer.GetEnabled())
				{
					if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
					{
						layer.DestroyObject();
					}
					layer = this.m_list.Next() as gtLayer;
					if (layer == null)
					{
						break;
					}
				}
			}
			this.m_layersLock.Unlock();
			return layer;
		}

		/// <summary>
		/// Continues forward from the cursor, as left by GetFirstEnabledLayer or an earlier forward
		/// step.
		/// </summary>
		public gtLayer GetNextEnabledLayer()
		{
			this.m_layersLock.Lock();
			gtLayer layer = this.m_list.Next() as gtLayer;
			if (layer != null)
			{
				while (!layer.GetEnabled())
				{
					if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
					{
						layer.DestroyObject();
					}
					layer = this.m_list.Next() as gtLayer;
					if (layer == null)
					{
						break;
					}
				}
			}
			this.m_layersLock.Unlock();
			return layer;
		}

		/// <summary>
		/// Reads the layer at the cursor without moving it.
		/// </summary>
		public gtLayer GetCurrentLayer()
		{
			this.m_layersLock.Lock();
			gtObject ret = this.m_list.Current();
			this.m_layersLock.Unlock();
			return ret as gtLayer;
		}

		public gtLayer GetLastLayer()
		{
			this.m_layersLock.Lock();
			gtObject ret = this.m_list.Last();
			this.m_layersLock.Unlock();
			return ret as gtLayer;
		}

		public gtLayer GetPrevLayer()
		{
			this.m_layersLock.Lock();
			gtObject ret = this.m_list.Prev();
			this.m_layersLock.Unlock();
			return ret as gtLayer;
		}

		/// <summary>
		/// Returns the last object of the last enabled layer that has any, skipping empty and
		/// disabled layers, and leaves the cursor on that layer. Example: enabled layers A then B,
		/// with B empty, gives A's last object.
		/// </summary>
		public gtDrawObject GetLastEnabledObject()
		{
			gtLayer layer = this.GetLastEnabledLayer();
			gtDrawObject drawObject = null;
			if (layer != null)
			{
				do
				{
					drawObject = layer.GetLastObject();
					if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
					{
						layer.DestroyObject();
					}
					if (drawObject != null)
					{
						break;
					}
					layer = this.GetPrevEnabledLayer();
				}
				while (layer != null);
			}
			return drawObject;
		}

		/// <summary>
		/// Requires the cursor on a layer, as GetLastEnabledObject leaves it. Takes that layer's
		/// previous object; once the layer is exhausted, it moves to earlier enabled layers and
		/// takes each one's last object until one is found.
		/// </summary>
		public gtDrawObject GetPrevEnabledObject()
		{
			// The outer Lock is held to the end; the inner pair covers only the cursor read.
			this.m_layersLock.Lock();
			this.m_layersLock.Lock();
			gtLayer layer = this.m_list.Current() as gtLayer;
			this.m_layersLock.Unlock();
			gtDrawObject drawObject = layer.GetPrevObject();
			if (drawObject == null)
			{
				do
				{
					if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
					{
						layer.DestroyObject();
					}
					layer = this.GetPrevEnabledLayer();
					if (layer == null)
					{
						break;
					}
					drawObject = layer.GetLastObject();
				}
				while (drawObject == null);
			}
			// Releases whichever layer the loop stopped on.
			if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
			{
				layer.DestroyObject();
			}
			this.m_layersLock.Unlock();
			return drawObject;
		}

		/// <summary>
		/// Forward counterpart of GetLastEnabledObject: first object of the first enabled non-empty
		/// layer, with the cursor left there for GetNextEnabledObject.
		/// </summary>
		public gtDrawObject GetFirstEnabledObject()
		{
			this.m_layersLock.Lock();
			gtLayer layer = this.GetFirstEnabledLayer();
			gtDrawObject drawObject = null;
			if (layer != null)
			{
				do
				{
					drawObject = layer.GetFirstObject();
					if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
					{
						layer.DestroyObject();
					}
					if (drawObject != null)
					{
						break;
					}
					layer = this.GetNextEnabledLayer();
				}
				while (layer != null);
			}
			this.m_layersLock.Unlock();
			return drawObject;
		}

		/// <summary>
		/// Requires the cursor on a layer, as GetFirstEnabledObject leaves it; when the layer has
		/// no next object, it takes the first object of the following enabled layers.
		/// </summary>
		public gtDrawObject GetNextEnabledObject()
		{
			this.m_layersLock.Lock();
			this.m_layersLock.Lock();
			gtLayer layer = this.m_list.Current() as gtLayer;
			this.m_layersLock.Unlock();
			gtDrawObject drawObject = layer.GetNextObject();
			if (drawObject == null)
			{
				do
				{
					if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
					{
						layer.DestroyObject();
					}
					layer = this.GetNextEnabledLayer();
					if (layer == null)
					{
						break;
					}
					drawObject = layer.GetFirstObject();
				}
				while (drawObject == null);
			}
			if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
			{
				layer.DestroyObject();
			}
			this.m_layersLock.Unlock();
			return drawObject;
		}

		/// <summary>
		/// Same walk as GetLastEnabledObject, but disabled layers count too.
		/// </summary>
		public gtDrawObject GetLastObject()
		{
			this.m_layersLock.Lock();
			this.m_layersLock.Lock();
			gtLayer layer = this.m_list.Last() as gtLayer;
			this.m_layersLock.Unlock();
			gtDrawObject drawObject = null;
			if (layer != null)
			{
				do
				{
					drawObject = layer.GetLastObject();
					if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
					{
						layer.DestroyObject();
					}
					if (drawObject != null)
					{
						break;
					}
					this.m_layersLock.Lock();
					layer = this.m_list.Prev() as gtLayer;
					this.m_layersLock.Unlock();
				}
				while (layer != null);
			}
			this.m_layersLock.Unlock();
			return drawObject;
		}

		/// <summary>
		/// Same as GetPrevEnabledObject, with the same cursor precondition, but it steps over every
		/// layer, enabled or not.
		/// </summary>
		public gtDrawObject GetPrevObject()
		{
			this.m_layersLock.Lock();
			this.m_layersLock.Lock();
			gtLayer layer = this.m_list.Current() as gtLayer;
			this.m_layersLock.Unlock();
			gtDrawObject drawObject = layer.GetPrevObject();
			if (drawObject == null)
			{
				do
				{
					if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
					{
						layer.DestroyObject();
					}
					this.m_layersLock.Lock();
					layer = this.m_list.Prev() as gtLayer;
					this.m_layersLock.Unlock();
					if (layer == null)
					{
						break;
					}
					drawObject = layer.GetLastObject();
				}
				while (drawObject == null);
			}
			if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
			{
				layer.DestroyObject();
			}
			this.m_layersLock.Unlock();
			return drawObject;
		}

		/// <summary>
		/// Finds the layer holding draw_object, searching from the last layer, and moves the object
		/// to index within that layer only; layer order is untouched, and the result is false when
		/// no layer holds it.
		/// </summary>
		[return: MarshalAs(UnmanagedType.U1)]
		public bool SetObjectIndex(gtDrawObject draw_object, int index)
		{
			this.m_layersLock.Lock();
			this.m_layersLock.Lock();
			gtLayer layer = this.m_list.Last() as gtLayer;
			this.m_layersLock.Unlock();
			bool ret = false;
			while (layer != null)
			{
				// RemoveObject both tests membership and takes the object out, so the reinsert
				// happens only in the layer that held it.
				if (layer.RemoveObject(draw_object))
				{
					layer.InsertObject(draw_object, index);
					if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
					{
						layer.DestroyObject();
					}
					ret = true;
					break;
				}
				if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
				{
					layer.DestroyObject();
				}
				this.m_layersLock.Lock();
				layer = this.m_list.Prev() as gtLayer;
				this.m_layersLock.Unlock();
			}
			this.m_layersLock.Unlock();
			return ret;
		}

		/// <summary>
		/// Returns the index reported by the first layer, searching backward, that gives a non-zero
		/// value; 0 is treated as not found, so 0 comes back when no layer holds the object.
		/// </summary>
		public int GetObjectIndex(gtDrawObject draw_object)
		{
			this.m_layersLock.Lock();
			this.m_layersLock.Lock();
			gtLayer layer = this.m_list.Last() as gtLayer;
			this.m_layersLock.Unlock();
			int objectIndex = 0;
			if (layer != null)
			{
				do
				{
					objectIndex = layer.GetObjectIndex(draw_object);
					if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
					{
						layer.DestroyObject();
					}
					if (objectIndex != 0)
					{
						break;
					}
					this.m_layersLock.Lock();
					layer = this.m_list.Prev() as gtLayer;
					this.m_layersLock.Unlock();
				}
				while (layer != null);
			}
			this.m_layersLock.Unlock();
			return objectIndex;
		}

		/// <summary>
		/// Searches every layer, enabled or not, from last to first; null when no layer has the
		/// handle.
		/// </summary>
		public gtDrawObject GetObjectByHandle(int handle)
		{
			this.m_layersLock.Lock();
			this.m_layersLock.Lock();
			gtLayer layer = this.m_list.Last() as gtLayer;
			this.m_layersLock.Unlock();
			gtDrawObject drawObject = null;
			if (layer != null)
			{
				do
				{
					drawObject = layer.GetObjectByHandle(handle);
					if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
					{
						layer.DestroyObject();
					}
					if (drawObject != null)
					{
						break;
					}
					this.m_layersLock.Lock();
					layer = this.m_list.Prev() as gtLayer;
					this.m_layersLock.Unlock();
				}
				while (layer != null);
			}
			this.m_layersLock.Unlock();
			return drawObject;
		}

		/// <summary>
		/// Looks only in the active layer; null when there is none.
		/// </summary>
		public gtDrawObject GetObjectByIndex(int index)
		{
			this.m_layersLock.Lock();
			gtDrawObject ret = (this.m_active_layer != null) ? this.m_active_layer.GetObjectByIndex(index) : null;
			this.m_layersLock.Unlock();
			return ret;
		}

		/// <summary>
		/// Does nothing for null or when the layer already sits at index; otherwise it removes the
		/// layer, reinserts it there and marks the collection dirty. A layer not in the list fails
		/// Remove and is not inserted.
		/// </summary>
		public void SetLayerIndex(gtLayer layer, int index)
		{
			this.m_layersLock.Lock();
			if (layer != null)
			{
				int handle = layer.GetHandle();
				if ((this.m_list.GetIndexByHandle(handle) != index) && this.m_list.Remove(handle))
				{
					this.m_list.Insert(layer, index, false);
					this.m_dirty = true;
				}
			}
			this.m_layersLock.Unlock();
		}

		public int GetLayerIndex(gtLayer layer)
		{
			this.m_layersLock.Lock();
			// A null layer is looked up as handle 0.
			int handle = (layer != null) ? layer.GetHandle() : 0;
			int indexByHandle = this.m_list.GetIndexByHandle(handle);
			this.m_layersLock.Unlock();
			return indexByHandle;
		}

		/// <summary>
		/// Appends with index -1; with no active layer the object is not inserted anywhere.
		/// </summary>
		public void InsertObjectInActiveLayer(gtDrawObject draw_object)
		{
			this.m_layersLock.Lock();
			gtLayer layer = this.m_active_layer;
			if (layer != null)
			{
				layer.InsertObject(draw_object, -1);
			}
			this.m_layersLock.Unlock();
		}

		/// <summary>
		/// Removes draw_object from the first layer, searching backward, that holds it; other
		/// layers are left alone.
		/// </summary>
		public void DeleteObject(gtDrawObject draw_object)
		{
			this.m_layersLock.Lock();
			this.m_layersLock.Lock();
			gtLayer layer = this.m_list.Last() as gtLayer;
			this.m_layersLock.Unlock();
			if (layer != null)
			{
				do
				{
					bool removed = layer.RemoveObject(draw_object);
					if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
					{
						layer.DestroyObject();
					}
					if (removed)
					{
						break;
					}
					this.m_layersLock.Lock();
					layer = this.m_list.Prev() as gtLayer;
					this.m_layersLock.Unlock();
				}
				while (layer != null);
			}
			this.m_layersLock.Unlock();
		}

		/// <summary>
		/// Returns true at once when the collection flag is set; otherwise asks each layer from
		/// last to first and stops at the first dirty one.
		/// </summary>
		[return: MarshalAs(UnmanagedType.U1)]
		public bool GetDirty()
		{
			bool dirty = false;
			if (this.m_dirty)
			{
				return true;
			}
			this.m_layersLock.Lock();
			gtLayer layer = this.m_list.Last() as gtLayer;
			this.m_layersLock.Unlock();
			if (layer != null)
			{
				do
				{
					dirty = layer.GetDirty();
					if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
					{
						layer.DestroyObject();
					}
					if (dirty)
					{
						break;
					}
					this.m_layersLock.Lock();
					layer = this.m_list.Prev() as gtLayer;
					this.m_layersLock.Unlock();
				}
				while (layer != null);
			}
			return dirty;
		}

		/// <summary>
		/// true sets only the collection flag; false clears every layer's flag first, then the
		/// collection's.
		/// </summary>
		public void SetDirty([MarshalAs(UnmanagedType.U1)] bool v)
		{
			if (v)
			{
				this.m_dirty = true;
			}
			else
			{
				this.m_layersLock.Lock();
				gtLayer layer = this.m_list.Last() as gtLayer;
				this.m_layersLock.Unlock();
				if (layer != null)
				{
					do
					{
						layer.SetDirty(false);
						if (layer != null && !System.Environment.HasShutdownStarted && layer.ReleaseObject() == 0)
						{
							layer.DestroyObject();
						}
						this.m_layersLock.Lock();
						layer = this.m_list.Prev() as gtLayer;
						this.m_layersLock.Unlock();
					}
					while (layer != null);
				}
				this.m_dirty = false;
			}
		}

		/// <summary>
		/// Exposes the lock every method here uses, so a caller can hold it across several calls.
		/// </summary>
		public void Lock()
		{
			this.m_layersLock.Lock();
		}

		public void Unlock()
		{
			this.m_layersLock.Unlock();
		}

		/// <summary>
		/// This method takes no lock itself.
		/// </summary>
		public gtIterator GetIterator()
		{
			return this.m_list.GetIterator();
		}

		/// <summary>
		/// Suppresses finalization, then invokes Finalize through reflection, which dispatches to
		/// the most-derived override, so the finalizer runs now and not again from the GC.
		/// </summary>
		public void Destroy()
		{
			System.GC.SuppressFinalize(this);
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
		}
	}
}
