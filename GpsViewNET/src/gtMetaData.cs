/*
 * Holds a list of named metadata entries (gtKeyValue) and keeps their reference counts balanced
 * while searching, updating and removing them. GetMetaData(name) searches by key, and SetMetaData
 * and Remove build on it: SetMetaData replaces a matching value in place or adds a new entry, and
 * Remove deletes one. Read loads the entries from a gtEncryptedFile through SetMetaData, so a
 * repeated name keeps only its last value. GetTotalMetaDataSize computes the serialized size of
 * all entries, counting the same 8-byte header per entry that m_readHeader reads.
 */
using System;
using System.Reflection;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
	/// <summary>
	/// Summary description for gtMetaData.
	/// </summary>
	internal class gtMetaData:gtObject
	{
		private gtLinkedList m_listMetaData;

		public gtMetaData()
		{
			try
			{
				if(this.m_err_num!=0)this.m_clear_err0();

				m_listMetaData=new gtLinkedList();
				
			}
			catch
			{
				this.Destruct();
				throw;
			}
		}

		public int GetTotalMetaDataSize()
		{
			if(this.m_err_num!=0)this.m_clear_err0();
		
			gtKeyValue metaItem;

			int iTotal=0;
			metaItem=(gtKeyValue)m_listMetaData.First();
			while(metaItem!=null)
			{
				gtString strName=metaItem.GetKey();
				if(strName!=null)
				{
					// Each entry with a key counts its value bytes, 8 header bytes and its key
					// length. For example, a key of length 3 with a 10-byte value adds 21. Entries
					// without a key add nothing.
					iTotal=metaItem.GetValueSize()+iTotal+8;
					iTotal=strName.Len()+iTotal;
					// Releases the key reference from GetKey and the item reference on every pass,
					// so the walk leaves the counts unchanged.
					if(!Environment.HasShutdownStarted && strName.ReleaseObject()==0)strName.Destroy();
				}
				if(!Environment.HasShutdownStarted && metaItem.ReleaseObject()==0)metaItem.Destroy();
				metaItem=(gtKeyValue)m_listMetaData.Next();
			}

			return iTotal;
		}

		public gtKeyValue GetMetaData(int index)
		{
			if(this.m_err_num!=0)this.m_clear_err0();
		
			gtKeyValue metaItem=(gtKeyValue)m_listMetaData.GetByIndex(index);
			this.m_copy_err(m_listMetaData);

			return metaItem;
		}
		
		public gtKeyValue GetMetaData(gtString strName)
		{
			if(this.m_err_num!=0)this.m_clear_err0();
		
			gtKeyValue metaItem;
			metaItem=(gtKeyValue)m_listMetaData.First();
			while(metaItem!=null)
			{
				gtString strMetaKey=metaItem.GetKey();
				if(strMetaKey!=null)
				{
					// On a match the loop breaks before the item is released, so the caller
					// receives it still holding a reference and must release it. When no key
					// matches, Next eventually returns null and null is returned.
					if(strMetaKey.Compare(strName))
					{
						if(!Environment.HasShutdownStarted && strMetaKey.ReleaseObject()==0)strMetaKey.Destroy();
						break;
					}
					if(!Environment.HasShutdownStarted && strMetaKey.ReleaseObject()==0)strMetaKey.Destroy();
				}
				if(!Environment.HasShutdownStarted && metaItem.ReleaseObject()==0)metaItem.Destroy();
				metaItem=(gtKeyValue)m_listMetaData.Next();
			}

			return metaItem;
		}

		public int GetCount()
		{
			if(this.m_err_num!=0)this.m_clear_err0();
		
			int iMetaCount=m_listMetaData.Count();
			this.m_copy_err(m_listMetaData);
			
			return iMetaCount;
		}
		
		public unsafe void SetMetaData(gtString strName,sbyte *pBuffer,int iBufferSize)
		{
			if(this.m_err_num!=0)this.m_clear_err0();
			gtKeyValue ptrMetaData;
		
			ptrMetaData=this.GetMetaData(strName);
			// An existing entry gets its value replaced in place, and then its reference from
			// GetMetaData is dropped.
			if(this.m_copy_err(ptrMetaData)==0 && ptrMetaData!=null)
			{
				ptrMetaData.SetValue(pBuffer,iBufferSize);
				if(!Environment.HasShutdownStarted)
				{
					if(ptrMetaData.ReleaseObject()==0)ptrMetaData.Destroy();
					ptrMetaData=null;
				}
				m_copy_err(ptrMetaData);
			}
			else
			{
				// When no entry matches, a new one is created and inserted, and the creation
				// reference is dropped.
				ptrMetaData=new gtKeyValue(strName,pBuffer,iBufferSize);
				m_listMetaData.Insert(ptrMetaData,-1,false);
				if(ptrMetaData!=null && !Environment.HasShutdownStarted)
				{
					if(ptrMetaData.ReleaseObject()==0)ptrMetaData.Destroy();
					ptrMetaData=null;
				}
				m_copy_err(m_listMetaData);
			}
			if(ptrMetaData!=null && !Environment.HasShutdownStarted)
			{
				if(ptrMetaData.ReleaseObject()==0)ptrMetaData.Destroy();
			}
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool Remove(gtString strName)
		{
			if(this.m_err_num!=0)this.m_clear_err0();
		
			bool bRet=false;
			gtKeyValue ptrMetaData;
			ptrMetaData=GetMetaData(strName);
			if(this.m_copy_err(ptrMetaData)==0)
			{
				// A missing name returns false without touching the list; otherwise the entry is
				// removed by its handle.
				bRet=ptrMetaData!=null?m_listMetaData.Remove(ptrMetaData.GetHandle()):false;
				m_copy_err(m_listMetaData);
			}
			if(ptrMetaData!=null && !Environment.HasShutdownStarted)
			{
				if(ptrMetaData.ReleaseObject()==0)ptrMetaData.Destroy();
			}
			return bRet;
		}

		private unsafe gt_meta_chunk_header* m_readHeader(gt_meta_chunk_header* pHeader,gtEncryptedFile file)
		{
			if(this.m_err_num!=0)this.m_clear_err0();

			void *pHeaderRead=pHeader;

			// Reads the header as two 4-byte ints.
			file.Read(pHeaderRead,(4));
			file.Read((void*)((int*)pHeaderRead+1),(4));
			
			// If either read fails, both ints are set to -1, so the negative-size check in Read
			// rejects the entry.
			if(this.m_copy_err(file)!=0)
			{
				*((int*)pHeaderRead+1)=-1;
				*(int*)pHeaderRead=-1;
			}
		
			return pHeader;
		}

		/// <summary>
		/// Reads the entries as a map library stores them: their count, then for each its header,
		/// its name and its value.
		/// </summary>
		public unsafe void Read(gtEncryptedFile file)
		{
			if(this.m_err_num!=0)this.m_clear_err0();

			int iCount=0;
			// Reads a 4-byte entry count; a count of zero or less reads no entries.
			file.Read(&iCount,4);
			for(int i=0;i<iCount;i++)
			{
				gt_meta_chunk_header header;
				m_readHeader(&header,file);
				// A negative size or a name longer than 65535 bytes sets GT_ERR_FORMAT and stops
				// reading. Entries added before that point are kept.
				if(header.name_size<0 || header.value_size<0 || header.name_size>65535)
				{
					this.m_set_err(GT_ERR_FORMAT,"bad metadata");
					return;
				}
				// Each array is one byte longer than the data and starts zeroed, so its last byte
				// stays 0.
				sbyte[] name=new sbyte[header.name_size+1];
				sbyte[] value=new sbyte[header.value_size+1];
				fixed(sbyte* pName=name, pValue=value)
				{
					file.Read(pName,header.name_size);
					file.Read(pValue,header.value_size);
					gtString strName=new gtString(pName,header.name_size);
					SetMetaData(strName,pValue,header.value_size);
					// SetMetaData holds its own reference on the name, so the reference from
					// construction is dropped here.
					if(!Environment.HasShutdownStarted && strName.ReleaseObject()==0)strName.Destroy();
				}
			}
		}

		public void Destroy()
		{
			System.GC.SuppressFinalize(this);
			typeof(object).GetMethod("Finalize",BindingFlags.Instance|BindingFlags.NonPublic).Invoke(this,null);
		}
	}
}
