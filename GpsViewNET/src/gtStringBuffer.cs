namespace GpsViewNET;

using System;
using System.Runtime.InteropServices;


internal partial class gtStringBuffer : gtObject
{
	unsafe private sbyte* m_pData;

	private int m_iLength;
	private int m_iCapacity;
	private int m_iReadIndex;


	/// This is gtStringBuffer constructor.
	/// @ingroup CoreModule
	///
	/// @param capacity  Initial capacity size for data buffer.
	///
	/// Initializes protected data members.
	unsafe public gtStringBuffer(int capacity)
	{
		try
		{
			sbyte* buffer = (sbyte*)Marshal.AllocHGlobal(capacity);

			m_pData = buffer;
			m_iCapacity = capacity;
			m_iLength = 0;
			m_iReadIndex = 0;
		}
		catch
		{
			base.delete();
			throw;
		}
	}


	/// This is gtStringBuffer constructor.
	/// @ingroup CoreModule
	///
	/// Initializes protected data members. Default size of 
	/// data buffer is 16 bytes.
	unsafe public gtStringBuffer()
	{
		try
		{
			sbyte* buffer = (sbyte*)Marshal.AllocHGlobal(16);

			m_pData = buffer;
			m_iCapacity = 16;
			m_iLength = 0;
			m_iReadIndex = 0;
		}
		catch
		{
			base.delete();
			throw;
		}
	}


	/// This function closes a string buffer.
	/// @ingroup CoreModule
	///
	/// Resets number of character in a string buffer to zero. 
	/// This will not free the allocated buffers associated with string buffer.
	/// Use delete !
	/// @return Returns void.
	public override void Close()
	{
		if (m_err_num != 0)
		{
			m_clear_err0();
		}

		m_iLength = 0;
		m_iReadIndex = 0;
	}


	/// This function clears a string buffer.
	/// @ingroup CoreModule
	///
	/// Resets number of character in a string buffer to zero. 
	/// This will not free the allocated buffers associated with string buffer.
	/// @return Returns void.
	public virtual void Clear()
	{
		this.Close();
	}


	/// This function appends a number as string.
	/// @ingroup CoreModule
	/// 
	/// @param dblNumber      Double to append.
	/// @param iDecimals      Number of decimals after the point.
	///                       Max. 6 decimals are supported
	///
	/// @return The function returns void.
	public virtual void Append(double dblNumber, int iDecimals) // OverLoad !!!
	{
		gtString string_temp = new gtString(dblNumber, iDecimals);

		Append(string_temp);

		if (null != string_temp && !System.Environment.HasShutdownStarted)
			if (0 == string_temp.ReleaseObject())
			{
				string_temp.delete();
			}
	}


	/// This function appends a signed 32 bit integer to string.
	/// @ingroup CoreModule
	///
	/// @param number   A number to append as string.
	/// @param base     32 bit integer is converted based on the specified number of base. \n
	///                 Currently supporting base 10, base 0f 8 and base of 16.
	///
	/// @return Returns void.
	public virtual void Append(int number, int @base)
	{
		Append(number, @base, -1);
	}


	/// This function appends a 32 bit integer as decimal string.
	/// @ingroup CoreModule
	///
	/// @param number  A number to append as string.
	///
	/// @return Returns nothing.
	public virtual void Append(int number)
	{
		Append(number, 10, -1);
	}


	public virtual void Append(gtObject obj)
	{
		if (m_err_num != 0)
		{
			m_clear_err0();
		}

		gtString gtStr;
		if (null != obj)
		{
			gtStr = obj.GetString();
		}
		else
		{
			gtStr = null;
		}

		if (null != gtStr)
		{
			Append(gtStr, (int)gtStr.Len());


			if (!System.Environment.HasShutdownStarted && 0 == gtStr.ReleaseObject())
			{
				gtStr.delete();
			}
		}
	}


	/// This function appends a C null-terminated string to a string buffer.
	/// @ingroup CoreModule
	///
	/// @param	string	A delimited array of char to copy from.
	///
	/// @return Returns void.
	unsafe public virtual void Append(sbyte* @string)
	{
		if (m_err_num != 0)
		{
			m_clear_err0();
		}

		if (null != @string)
		{
			sbyte c = @string[0];

			if (c != 0)
			{
				do
				{
					EnsureCapacity(m_iLength + 1);

					m_pData[m_iLength++] = c;

					c = (sbyte)(*++@string);
				} while (c != 0);
			}
		}
	}


	/// This function appends a portion of string.
	/// @ingroup CoreModule
	///
	/// Appends a string (starting at offset for a length of totalLength) 
	/// to the stringBuffer and advances the length.
	/// @param	string			A gtString that contains the character to be appended.
	/// @param	offset			Index where to start reading.
	/// @param	totalLength		Number of chacters to append.
	///
	/// @return Returns nothing.
	unsafe public virtual void Append(gtString @string, int offset, int totalLength)
	{
		if (m_err_num != 0)
		{
			m_clear_err0();
		}

		if ((offset <= totalLength) && (offset >= 0) && (totalLength > 0))
		{
			if (null != @string)
			{
				int i;

				int len = @string.Len();

				int lengthdif;
				if (totalLength > len)
				{
					lengthdif = len - offset;
				}
				else
				{
					lengthdif = (totalLength - offset);
				}

				EnsureCapacity(m_iCapacity + lengthdif);

				i = offset;
				int limit = lengthdif + offset;

				if (offset < limit)
				{
					do
					{
						m_pData[m_iLength] = @string.GetChar(i);
						m_iLength++;
						i++;
					} while (i < limit);
				}
			}
		}
	}


	/// Thsi function appends a portion of C null-terminated string.
	/// @ingroup CoreModule
	///
	/// @param	string	A delimited array of char to copy from.
	/// @param	length	Number of chars to copy.
	///
	/// @return Returns void.
	unsafe public virtual void Append(sbyte* @string, int length)
	{
		gtString str = new gtString(@string, length);

		Append(str);

		if (null != str && !System.Environment.HasShutdownStarted)
			if (0 == str.ReleaseObject())
			{
				str.delete();
			}
	}


	/// This function appends a portion of gtString object.
	/// @ingroup CoreModule
	///
	/// @param	gtStr	A pointer to gtString.
	/// @param	length	Number of chars to copy.
	///
	/// @return Returns void.
	public virtual void Append(gtString @string, int length)
	{
		Append(@string, 0, length);
	}


	/// This function appends a gtString object to a string buffer.
	/// @ingroup CoreModule
	///
	/// @param s   A pointer to gtString.
	///
	/// @return Returns nothing.
	public virtual void Append(gtString @string)
	{
		if (null != @string)
		{
			Append(@string, (int)@string.Len());
		}
	}


	/// This function appends a single character to a string buffer.
	/// @ingroup CoreModule
	///
	/// @param	c	Character to be appended.
	///
	/// @return Returns nothing.
	unsafe public virtual void Append(sbyte c)
	{
		if (m_err_num != 0)
		{
			m_clear_err0();
		}

		EnsureCapacity(m_iLength + 1);

		m_pData[m_iLength++] = c;
	}


	/// This function ensures a capacity of atleast the specified minimum.
	/// @ingroup CoreModule
	///
	/// If the current capacity is lesser than the argument, the buffer grows \n
	/// to the larger of the argument and the current capacity plus 16.
	///
	/// @param	capacity	The minimum desired capacity.
	///
	/// @return Returns void.
	unsafe public virtual void EnsureCapacity(int capacity)
	{
		if (m_err_num != 0)
		{
			m_clear_err0();
		}

		int p;

		int cap = m_iCapacity;

		if (capacity > cap)
		{
			int p1, min = cap + 16;
			if (capacity > min)
			{
				p1 = capacity;
			}
			else
			{
				p1 = min;
			}

			sbyte* new_buffer = (sbyte*)Marshal.AllocHGlobal(p1);

			p = 0;

			if (0 < m_iLength)
			{
				do
				{
					*(sbyte*)(new_buffer + p) = (sbyte)m_pData[p];
					p++;
				} while (p < m_iLength);
			}

			sbyte* old_buffer = m_pData;

			if (old_buffer != null)
			{
				Marshal.FreeHGlobal((IntPtr)old_buffer);
				m_pData = null;
			}

			m_pData = new_buffer;

			m_iCapacity = p1;
		}
	}


	/// This function reverses the contents of a string buffer.
	/// @ingroup CoreModule
	///
	/// @return Returns void.
	unsafe public virtual void Reverse()
	{
		if (m_err_num != 0)
		{
			m_clear_err0();
		}


		int i = 0;

		int j = m_iLength;

		if (0 < j / 2)
		{
			sbyte* buffer;

			int k = -1;
			do
			{
				buffer = m_pData;
				sbyte c = buffer[i];

				buffer[i] = buffer[j - i - 1];

				m_pData[m_iLength + k] = c;
				i++;
				k--;
				j = m_iLength;
			} while (i < (j / 2));
		}
	}


	/// This function gets a length of a string buffer.
	/// @ingroup CoreModule
	///
	/// @return Returns length.
	public int GetLength()
	{
		if (m_err_num != 0)
		{
			m_clear_err0();
		}

		return m_iLength;
	}


	// This is function ResetRead().
	public void ResetRead()
	{
		m_iReadIndex = 0;
	}


	// This is function Read().
	unsafe public int Read(sbyte* pOutData, int iStartIndex, int iLength)
	{
		int res;
		int i;
		sbyte* destination;

		int k = 0;

		if (null != pOutData)
		{
			res = m_iLength - m_iReadIndex;

			if (res > iLength)
			{
				res = iLength;
			}

			i = 0;
			if (0 < res)
			{
				destination = pOutData + iStartIndex;
				k = res;
				do
				{
					destination[i] = m_pData[m_iReadIndex];

					m_iReadIndex++;

					i++;
				} while (i < res);
			}
		}
		return k;
	}


	/// This function converts a string construct to a series of characters.
	/// @ingroup CoreModule
	///
	/// @return Returns a new string object.
	unsafe public override gtString GetString()
	{
		if (m_err_num != 0)
		{
			m_clear_err0();
		}

		return new gtString(m_pData, m_iLength);
	}


	public new void delete()
	{
		System.GC.SuppressFinalize(this);
		this.Finalize();
	}
}
