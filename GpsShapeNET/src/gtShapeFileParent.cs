/*
 * Base for the shape-file classes, holding the main file, an open flag and flags. Static helpers
 * convert ints and doubles to and from raw byte buffers and test whether two boxes overlap. Each
 * conversion helper advances the caller's *index by the bytes handled, 4 for ints and 8 for
 * doubles, so a caller can step through a buffer.
 */
using System;
using System.Runtime.InteropServices;
namespace GpsShapeNET
{
	internal class gtShapeFileParent : gtObject
	{
		protected gtFile m_pMainFile;
		protected bool m_bIsOpen;
		protected int m_iFlags;
		public gtShapeFileParent()
		{
			bool constructed = false;
			try
			{
				m_pMainFile = null;
				m_bIsOpen = false;
				constructed = true;
			}
			finally { if (!constructed) this.DestroyObject(); }
		}

		public unsafe static double BytesToDouble(sbyte* bytes, int iByteOrder, int*index)
		{
			// Reads the 8 bytes as a native double; iByteOrder is not consulted.
			double result = *(double*)bytes;
			*index += 8;
			return result;
		}
		public unsafe static void DoubleToBytes(double iValueToConvert, double* pDConvertedValue, int iToByteOrder, int*index)
		{
			*pDConvertedValue = iValueToConvert;
			*index += 8;
		}
		public unsafe static void IntToBytes(int iValueToConvert, sbyte* pszConvertedValue, int iToByteOrder, int*index)
		{
			// Order 2 writes the most significant byte first and order 1 the least significant
			// first, so 0x01020304 becomes 01 02 03 04 or 04 03 02 01.
			if (iToByteOrder == 2)
			{
				*pszConvertedValue = (sbyte)(iValueToConvert >> 24);
				pszConvertedValue[1] = (sbyte)(iValueToConvert >> 16);
				pszConvertedValue[2] = (sbyte)(iValueToConvert >> 8);
				pszConvertedValue[3] = (sbyte)iValueToConvert;
			}
			else if (iToByteOrder == 1)
			{
				pszConvertedValue[3] = (sbyte)(iValueToConvert >> 24);
				pszConvertedValue[2] = (sbyte)(iValueToConvert >> 16);
				pszConvertedValue[1] = (sbyte)(iValueToConvert >> 8);
				*pszConvertedValue = (sbyte)iValueToConvert;
			}
			*index += 4;
		}
		public unsafe static int BytesToInt(sbyte* bytes, int iByteOrder, int*index)
		{
			// A null buffer returns 0 without advancing the index.
			if (bytes == null)
			{
				return 0;
			}
			int result;
			if (iByteOrder == 2)
			{
				// The byte casts stop sign extension, so bytes 00 00 01 2C give 300 and a byte of
				// 0x80 or above does not fill the upper bits with ones.
				result = ((((byte)bytes[1] | (*bytes << 8)) << 8) | (byte)bytes[2]) << 8 | (byte)bytes[3];
			}
			else if (iByteOrder == 1)
			{
				result = *(int*)bytes;
			}
			else
			{
				result = 0;
			}
			*index += 4;
			return result;
		}
		[return: MarshalAs(UnmanagedType.U1)]
		public static bool IsPartiallyInside(double dSmallerMinX, double dSmallerMaxX, double dSmallerMinY, double dSmallerMaxY, double dLargerMinX, double dLargerMaxX, double dLargerMinY, double dLargerMaxY)
		{
			// Each axis passes when its intervals overlap, edges included, so the order of the two
			// boxes doesn't matter. For example, X ranges [0,10] and [10,20] count as overlapping.
			int v = ((dLargerMinX >= dSmallerMinX && dLargerMinX <= dSmallerMaxX) || (dLargerMaxX >= dSmallerMinX && dLargerMinX <= dSmallerMinX) || (dLargerMaxX <= dSmallerMaxX && dLargerMinX >= dSmallerMinX) || (dLargerMinX <= dSmallerMinX && dLargerMaxX >= dSmallerMaxX)) ? 1 : 0;
			int v2 = ((dLargerMaxY >= dSmallerMaxY && dLargerMinY <= dSmallerMaxY) || (dLargerMaxY >= dSmallerMinY && dLargerMinY <= dSmallerMinY) || (dLargerMinY <= dSmallerMaxY && dLargerMinY >= dSmallerMinY) || (dLargerMinY <= dSmallerMinY && dLargerMaxY >= dSmallerMaxY)) ? 1 : 0;
			int result = ((v != 0 && v2 != 0) ? 1 : 0);
			return result != 0;
		}

		public void DestroyShapeFileParent()
		{
			System.GC.SuppressFinalize(this);
			Finalize();
		}
    }
}
