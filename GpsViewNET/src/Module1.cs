global using gtMain = GpsViewNET.Module1;
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
	/// <summary>
	/// The global module, called as Module1 and gtMain: the object handle counter,
	/// unmanaged memory, and file handles. A file handle is a number in a table of managed streams,
	/// so it fits an int on any platform; 0 is never a handle.
	/// </summary>
	internal static partial class Module1
	{
		public static int hr;
		private static readonly Dictionary<int, FileStream> m_files = new Dictionary<int, FileStream>();

		public static unsafe void* @new(uint size)
		{
			return (void*)Marshal.AllocHGlobal((IntPtr)size);
		}

		public static unsafe void delete(void* p)
		{
			Marshal.FreeHGlobal((IntPtr)p);
		}

		/// <summary>
		/// Opens a file and returns its handle; throws the stream's exception when it cannot.
		/// </summary>
		public static int CreateFileXP(string path, FileMode mode, FileAccess access)
		{
			FileStream stream = new FileStream(path, mode, access, FileShare.ReadWrite);
			int handle = gtHandle.CreateNewHandle();
			lock (m_files)
				m_files[handle] = stream;
			return handle;
		}

		private static FileStream m_stream(int handle)
		{
			FileStream stream;
			lock (m_files)
				m_files.TryGetValue(handle, out stream);
			return stream;
		}

		public static unsafe int ReadFile(int handle, void* buffer, int length)
		{
			FileStream stream = m_stream(handle);
			if (stream == null || length <= 0)
				return 0;
			byte[] data = new byte[length];
			int read = stream.Read(data, 0, length);
			Marshal.Copy(data, 0, (IntPtr)buffer, read);
			return read;
		}

		public static unsafe int WriteFile(int handle, void* buffer, int length)
		{
			FileStream stream = m_stream(handle);
			if (stream == null || length <= 0)
				return 0;
			byte[] data = new byte[length];
			Marshal.Copy((IntPtr)buffer, data, 0, length);
			stream.Write(data, 0, length);
			return length;
		}

		/// <summary>
		/// Moves the file pointer as the move method says (CONSTANTS.FILE_*) and returns the new
		/// position, or -1 for an unknown handle.
		/// </summary>
		public static int SetFilePointer(int handle, int distance, int distanceHigh, int moveMethod)
		{
			FileStream stream = m_stream(handle);
			if (stream == null)
				return -1;
			return (int)stream.Seek(distance, (SeekOrigin)moveMethod);
		}

		public static void FlushFileBuffers(int handle)
		{
			FileStream stream = m_stream(handle);
			if (stream != null)
				stream.Flush(true);
		}

		public static void CloseHandleXP(int handle)
		{
			FileStream stream = m_stream(handle);
			lock (m_files)
				m_files.Remove(handle);
			if (stream != null)
				stream.Dispose();
		}
	}

	/// <summary>
	/// Move methods of SetFilePointer.
	/// </summary>
	internal static class CONSTANTS
	{
		public const int FILE_BEGIN = 0;
		public const int FILE_CURRENT = 1;
		public const int FILE_END = 2;
	}
}
