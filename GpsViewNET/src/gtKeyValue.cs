/*
 * Stores one named metadata entry: a gtString key with a reference held on it, plus its own copy
 * of a raw byte value. The constructor and SetValue both allocate a buffer with Module1.@new and
 * copy the caller's bytes into it, so later changes to the caller's buffer do not reach the entry.
 * GetKey hands out an extra reference on the key, which the caller must release. Destroy runs the
 * object's finalization directly through reflection.
 */
using System;
using System.Reflection;

namespace GpsViewNET
{
	/// <summary>
	/// Summary description for gtKeyValue.
	/// </summary>
	internal class gtKeyValue:gtObject
	{
		private gtString m_strKey;
		/// <summary>
		/// Owned by this entry; SetValue frees it with Module1.delete before allocating a new one.
		/// </summary>
		private unsafe sbyte* m_pValue;
		private int m_iValueSize;

		public unsafe gtKeyValue(gtString strKey,sbyte* pValue,int iValueSize)
		{
			try
			{
				if(this.m_err_num!=0)this.m_clear_err0();

				m_strKey=null;
				// Takes a reference on the key before storing it; a null key is stored as null.
				if(strKey!=null)strKey.AddReference();
				if(this.m_strKey!=null && !Environment.HasShutdownStarted)
				{
					if(this.m_strKey.ReleaseObject()==0)
					{	
						gtString pObjectPtr=this.m_strKey;
						if(pObjectPtr!=null)
						{
							pObjectPtr.Destroy();
						}
					}
					this.m_strKey=null;
				}
				this.m_strKey=strKey;
				
				byte* pTemp1;
				int iSize1;
				byte* pTemp2;
				
				// The value is copied byte by byte into the new buffer; a 3-byte value runs the
				// loop three times. When the size is 0, a zero-length buffer is allocated and
				// nothing is copied.
				void *pV=Module1.@new((uint)(iValueSize));
				this.m_pValue=(sbyte*)pV;
				
				iSize1=iValueSize;
				pTemp1=(byte*)pV;
				pTemp2=(byte*)pValue;
				if(iValueSize!=0)
				{
					do
					{
						iSize1=iSize1-1;
						(*(pTemp1))=(*(pTemp2));
						
						pTemp1=pTemp1+1;pTemp2=pTemp2+1;
					}while(iSize1!=0);
				}	
				this.m_iValueSize=iValueSize;
			}
			catch
			{
				// Runs Destruct before rethrowing if the constructor fails partway.
				this.Destruct();
				throw;
			}
		}
	
		public gtString GetKey()
		{
			if(this.m_err_num!=0)this.m_clear_err0();
			gtString pReturn;
			pReturn=this.m_strKey;
			if(pReturn!=null)
			{
				// The extra reference taken here belongs to the caller; gtMetaData releases it
				// after each use.
				pReturn.AddReference();
			}
			return this.m_strKey;
		}

		public unsafe sbyte* GetValue()
		{
			if(this.m_err_num!=0)this.m_clear_err0();
			
			return this.m_pValue;
		}

		public int GetValueSize()
		{
			if(this.m_err_num!=0)this.m_clear_err0();
			
			return this.m_iValueSize;
		}

		public unsafe void SetValue(sbyte *pValue,int iValueSize)
		{
			if(this.m_err_num!=0)this.m_clear_err0();
			void *pV;
			
			sbyte *pTemp1,pTemp2;
			int iSize1;

			// Frees the old buffer before copying in the new value.
			if(m_pValue!=null)
			{
				Module1.delete(m_pValue);
				m_pValue=null;
			}

			pV=Module1.@new((uint)(iValueSize));
			m_pValue=(sbyte*)pV;
			
			iSize1=iValueSize;
			pTemp1=(sbyte*)pV;
			pTemp2=pValue;
			if(iValueSize!=0)
			{
				do
				{
					iSize1=iSize1-1;
					(*(pTemp1))=(*(pTemp2));
					
					pTemp1=pTemp1+1;pTemp2=pTemp2+1;
				}while(iSize1!=0);
			}	
			this.m_iValueSize=iValueSize;
		
		}

		public void Destroy()
		{
			System.GC.SuppressFinalize(this);
			// MethodInfo.Invoke dispatches virtually, so this runs the most-derived Finalize
			// override at once, after the garbage collector has been told not to run it.
			typeof(object).GetMethod("Finalize",BindingFlags.Instance|BindingFlags.NonPublic).Invoke(this,null);
		}

	}
}
