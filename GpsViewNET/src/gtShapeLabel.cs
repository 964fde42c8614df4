/*
 * Records a caption as a gtString with a reference held on it, together with the screen box where
 * it was placed, given as minimum and maximum X and Y. Instances are what gtLabelCache returns
 * from First and Next. Destroy finalizes the object directly through reflection.
 */
using System;
using System.Reflection;

namespace GpsViewNET
{
	/// <summary>
	/// Summary description for gtShapeLabel.
	/// </summary>
	internal class gtShapeLabel:gtObject
	{
		int m_iMinX;
		int m_iMaxX;
		int m_iMinY;
		int m_iMaxY;
		gtString m_pCaption;

		/// <summary>
		/// The bounds are passed as minX, maxX, minY, maxY, which is not the order the fields are
		/// declared in.
		/// </summary>
		public gtShapeLabel(gtString pCaption,int minX,int maxX,int minY,int maxY)
		{
			try
			{
				m_iMinX=minX;
				m_iMinY=minY;
				m_iMaxX=maxX;
				m_iMaxY=maxY;
				
				m_pCaption=null;
				// Takes a reference on the caption before storing it; the release block that
				// follows acts only on the field, which has just been set to null.
				if(pCaption!=null)pCaption.AddReference();
				if(m_pCaption!=null && !Environment.HasShutdownStarted)
				{
					if(this.m_pCaption.ReleaseObject()==0)
					{	
						gtString pObjectPtr=this.m_pCaption;
						if(pObjectPtr!=null)
						{
							pObjectPtr.Destroy();
						}
					}
					this.m_pCaption=null;
				}
				this.m_pCaption=pCaption;
			}
			catch
			{
				// Runs Destruct and rethrows if construction fails.
				Destruct();
				throw;
			}
		}

		public void Destroy()
		{
			System.GC.SuppressFinalize(this);
			typeof(object).GetMethod("Finalize",BindingFlags.Instance|BindingFlags.NonPublic).Invoke(this,null);
		}
	}
}
