/*
 * Keeps a linked list of gtShapeLabel entries that callers walk with First and then Next until a
 * null result. The draw handle passed to the constructor is not stored. Close is overridden with
 * an empty body, and Destroy finalizes the object directly through reflection.
 */
using System;
using System.Reflection;

namespace GpsViewNET
{
	/// <summary>
	/// Summary description for gtLabelCache.
	/// </summary>
	internal class gtLabelCache:gtObject
	{
		private gtLinkedList m_pLabelList;

		public gtLabelCache(gtDrawHandle draw_handle)
		{
			try
			{
				m_pLabelList=new gtLinkedList();
			}
			catch
			{
				Destruct();
				throw;
			}
		}

		public void Add(int minX,int maxX,int minY,int maxY,gtString pCaption)
		{
		}

		public gtShapeLabel First()
		{
			// The cast throws InvalidCastException if the list holds a non-null element that is
			// not a gtShapeLabel.
			return (gtShapeLabel)	m_pLabelList.First();
		}

		public gtShapeLabel Next()
		{
			return (gtShapeLabel) m_pLabelList.Next();
		}

		public override void Close()
		{
		}

		public void Destroy()
		{
			System.GC.SuppressFinalize(this);
			typeof(object).GetMethod("Finalize",BindingFlags.Instance|BindingFlags.NonPublic).Invoke(this,null);
		}
	}
}
