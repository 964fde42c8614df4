/*
 * Growable byte buffer in unmanaged memory, with a count of bytes written and a separate read
 * cursor. Every Append overload ends in a per-byte loop or in the gtString range copy. Each grows
 * storage through EnsureCapacity, which allocates a new block, copies the written bytes and frees
 * the old one. Read drains bytes from the cursor, ResetRead rewinds it, and Close and Clear reset
 * both counters without freeing memory. GetString wraps the written bytes in a new gtString.
 */
using System;
using GpsToolsNET;

namespace GpsShapeNET
{
	#region gtStringBuffer class

	partial class gtStringBuffer : gtObject
	{
		/// <summary>
		/// Block of m_iCapacity bytes of which the first m_iLength are valid; no terminator is
		/// written.
		/// </summary>
		unsafe private sbyte *m_pData;
		private int m_iLength;
		private int m_iCapacity;
		/// <summary>
		/// Close resets this together with m_iLength, and Read stops at the length, so it never
		/// passes m_iLength.
		/// </summary>
		private int m_iReadIndex;

	#region constructors
		unsafe public gtStringBuffer(int capacity)
		{
			bool obj_created = false;
			try
			{
				m_pData = MainModule.new_sbyte(capacity);
				m_iCapacity = capacity;
				m_iLength = 0;
				m_iReadIndex = 0;
				obj_created = true;
			}
			finally
			{
				if (!obj_created) Dispose();
			}
		}

		unsafe public gtStringBuffer()
		{
			bool obj_created = false;
			try
			{
				m_pData = MainModule.new_sbyte(16);
				m_iCapacity = 16;
				m_iLength = 0;
				m_iReadIndex = 0;
				obj_created = true;
			}
			finally
			{
				if (!obj_created) Dispose();
			}
		}
	#endregion // constructors

	#region methods
		#region Close
		public override void Close()
		{
			if (m_err_num!=0) m_clear_err0();
			// Memory is kept; only the counters reset, so the buffer is reused at its current
			// capacity.
			m_iLength = 0;
			m_iReadIndex = 0;
		}
		#endregion // Close

		#region Clear
		public virtual void Clear()
		{
			Close();
		}
		#endregion // Clear

	#region Append
		public virtual void Append(double dblNumber, int iDecimals)
		{
			gtString gtStr = new gtString(dblNumber, iDecimals);
			Append(gtStr);
			if (gtStr != null && !System.Environment.HasShutdownStarted && gtStr.ReleaseObject() == 0) gtStr.Dispose();
		}

		public virtual void Append(int number, int @base)
		{
			Append(number, @base, -1);
		}

		public virtual void Append(int number)
		{
			Append(number, 10, -1);
		}

		public virtual void Append(gtObject obj)
		{
			if (m_err_num!=0) m_clear_err0();
			int len;
			gtString util = null;
			// A null object, or one whose GetString yields null, appends nothing.
			if (obj != null) util = obj.GetString();
			if(util != null)
			{ 
				len = util.Len();
				this.Append(util, len);
				if (!System.Environment.HasShutdownStarted && util.ReleaseObject() == 0) util.Dispose();
			}
		}

		unsafe public virtual void Append(sbyte *String)
		{
			if (m_err_num!=0) m_clear_err0();
			if(String == null) return;

			// Copies up to the zero terminator one byte at a time; growth adds at least 16 bytes,
			// so a reallocation happens at most once per 16 bytes.
			for (sbyte *sptr = String; *sptr != 0; sptr++)
			{
				EnsureCapacity(this.m_iLength + 1);
				this.m_pData[m_iLength] = *sptr;
				m_iLength++;
			}
		}

		unsafe public virtual void Append(gtString gtstring, int offset, int totalLength)
		{
			int   len, iIndex, max;

			if (m_err_num!=0) m_clear_err0();
			// totalLength is an end position, not a count: Append(s, 2, 5) copies characters 2 to
			// 4. If it exceeds the string length, copying stops at the string's end.
			if ((offset <= totalLength) && (offset >= 0) && (totalLength > 0) && (gtstring != null))
			{
				int totalStringLen = gtstring.Len();
				if (totalLength > totalStringLen)
				{
					len = totalStringLen - offset; // if too long, copy just the available part
				}
				else
				{
					len = totalLength - offset;
				}

				// Reserves len beyond the current capacity rather than the length, which always
				// covers m_iLength + len but reallocates on every call with len above zero.
				EnsureCapacity(m_iCapacity + len); // Capacity of StringBuffer is increased to fit all the new data

				iIndex = offset;
				max = len + offset;
				while(iIndex < max)
				{
					m_pData[this.m_iLength] = gtstring.GetChar(iIndex);
					this.m_iLength++;
					iIndex++;
				}
			}
		}

		unsafe public virtual void Append(sbyte *String, int length)
		{
			gtString gtStr = new gtString(String, length);
			Append(gtStr);
			if (gtStr != null && !System.Environment.HasShutdownStarted && gtStr.ReleaseObject() == 0) gtStr.Dispose();
		}

		public virtual void Append(gtString gtstring, int length)
		{
			// With offset 0 the end position equals a count, so this copies the first length
			// characters.
			Append(gtstring, 0, length);
		}

		public virtual void Append(gtString gtstring)
		{
			if (gtstring != null)
			{
				Append(gtstring, gtstring.Len());
			}
		}

		unsafe public virtual void Append(sbyte c)
		{
			if (m_err_num!=0) m_clear_err0();
			EnsureCapacity(this.m_iLength + 1);
			m_pData[m_iLength] = c;
			m_iLength++;
		}
	#endregion // Append

	#region EnsureCapacity
		unsafe public virtual void EnsureCapacity(int capacity)
		{
			if (m_err_num!=0)  m_clear_err0();

			int index, newCapacity;
			sbyte *newBuffer;
			int increment;

			int oldCapacity = this.m_iCapacity;

			if (capacity > oldCapacity)
			{
				// Takes the larger of the request and the old capacity plus 16: capacity 16 asked
				// for 17 becomes 32, while asked for 50 it becomes 50.
				increment = oldCapacity + 16;

				if (capacity > increment)
				{
					newCapacity = capacity;
				}
				else
				{
					newCapacity = increment;
				}
				newBuffer = MainModule.new_sbyte(newCapacity);

				// Copy data of the old buffer to the new buffer
				for (index = 0; index < this.m_iLength; index++)
				{
					newBuffer[index] = this.m_pData[index];
				}

				if (this.m_pData != null)
				{
					MainModule.delete_sbyte(this.m_pData);
					this.m_pData = null;
				}

				this.m_pData = newBuffer;
				this.m_iCapacity = newCapacity;
			}
		}
	#endregion // EnsureCapacity

	#region Reverse
		unsafe public virtual void Reverse()
		{
			int j;
			sbyte c;

			if (m_err_num!=0) m_clear_err0();
			// Swaps bytes from both ends inward; with an odd length the middle byte stays put.
			for (j = 0; j < m_iLength / 2; j++)
			{
					c = this.m_pData[j];
					this.m_pData[j] = this.m_pData[m_iLength - j - 1];
					this.m_pData[m_iLength - j - 1] = c;
			}
		}
	#endregion // Reverse

	#region GetLength
		public int GetLength()
		{
			if (m_err_num!=0) m_clear_err0();
			return this.m_iLength;
		}
	#endregion // GetLength

	#region Read
		#region ResetRead
		public void ResetRead()
		{
			m_iReadIndex = 0;
		}
		#endregion // ResetRead

		#region Read
		unsafe public int Read(sbyte *pOutData, int iStartIndex, int iLength)
		{
			int s;
			int i;
			int ret = 0;

			if(pOutData != null)
			{
				// Copies at most iLength unread bytes to pOutData from iStartIndex and advances
				// the cursor: with 10 written and 6 read, asking 8 returns 4, and at the end it
				// returns 0.
				s = m_iLength - m_iReadIndex;

				if(s > iLength)
					s = iLength;

				if(s > 0)
				{
					sbyte *pTarget = &pOutData[iStartIndex];

					ret = s;

					for(i=0; i<s; i++)
					{
						pTarget[i] = this.m_pData[m_iReadIndex];
						m_iReadIndex++;
					}
				}
			}

			return ret;
		}
		#endregion // Read
	#endregion // Read

	#region GetString
		unsafe override public gtString GetString()
		{
			if (m_err_num!=0) m_clear_err0();
			// Covers all written bytes regardless of the read cursor.
			return new gtString(m_pData, m_iLength);
		}
	#endregion // GetString

		#endregion // methods
	}
	#endregion // gtStringBuffer class
}
