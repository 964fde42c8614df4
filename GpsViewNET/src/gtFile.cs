/*
 * Wraps a native file handle with an optional read buffer and offers opening, closing, line
 * reading, end and start tests, deletion and static path helpers. Every constructor resets the
 * fields through m_init before any Open. If anything throws, the finally block runs m_destruct so
 * a half-built object is torn down. Overloads taking sbyte* build a temporary gtString, forward to
 * the gtString overload, then release it. Position queries must reconcile the buffer with the OS
 * file pointer, which m_file_direct does by seeking to the logical position and dropping the
 * buffer.
 */
using System;
using System.Windows.Forms;
using System.IO;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
	internal unsafe partial class gtFile : gtObject
	{
	#region Private Data
		/// <summary>
		/// Native handle; 0 means no file is open, which IsOpened and Close test.
		/// </summary>
		protected int m_hFile = 0;
		private int m_iBufferSize = 0;
		private sbyte* m_buffer = null;
		/// <summary>
		/// Read position inside the buffer; the logical file position is m_iBufferStartinFile +
		/// m_iBufferInx.
		/// </summary>
		private int m_iBufferInx = 0;
		/// <summary>
		/// Number of bytes actually loaded; when it is below m_iBufferSize the buffer holds the
		/// last data of the file, as Eof assumes.
		/// </summary>
		private int m_iBufferFillCount = 0;
		private int m_iBufferStartinFile = 0;
		/// <summary>
		/// When false the buffer is ignored and positions come straight from the OS file pointer.
		/// </summary>
		private bool m_bValidDataInBuffer = false;
	#endregion

		public gtFile(sbyte* szPath, System.Int16 mode)
		{
			// bOk stays false if m_init or Open throws, so the finally block destroys the object
			// before the exception leaves the constructor.
			bool bOk = false;
			try
			{
				m_init();
				// A null pointer is passed on as a null gtString rather than wrapped.
				gtString strPath = (szPath == null ? null : new gtString(szPath));
				Open(strPath, mode);
				// The temporary string is released here; Destroy runs only when the release count
				// reaches zero and the process is not shutting down.
				if (strPath != null &&
					!Environment.HasShutdownStarted && strPath.ReleaseObject() == 0)
					strPath.Destroy();
				bOk = true;
			}
			finally
			{
				if (!bOk)
				{
					m_destruct();
				}
			}
		}

		public gtFile(gtString strPath, System.Int16 mode)
		{
			bool bOk = false;
			try
			{
				m_init();
				Open(strPath, mode);
				bOk = true;
			}
			finally
			{
				if (!bOk)
				{
					m_destruct();
				}
			}
		}

		public gtFile(sbyte* szPath)
		{
			bool bOk = false;
			try
			{
				m_init();
				gtString strPath = (szPath == null ? null : new gtString(szPath));
				// Mode 1 is the mode used when none is given, here, in the gtString overload and
				// in Exists.
				Open(strPath, (short)1);
				if (strPath != null &&
					!Environment.HasShutdownStarted && strPath.ReleaseObject() == 0)
					strPath.Destroy();
				bOk = true;
			}
			finally
			{
				if (!bOk)
				{
					m_destruct();
				}
			}
		}

		public gtFile(gtString strPath)
		{
			bool bOk = false;
			try
			{
				m_init();
				Open(strPath, (short)1);
				bOk = true;
			}
			finally
			{
				if (!bOk)
					m_destruct();
			}
		}

		public gtFile()
		{
			bool bOk = false;
			try
			{
				m_init();
				bOk = true;
			}
			finally
			{
				if (!bOk)
					m_destruct();
			}
		}

		public void Open(sbyte* FilePath, System.Int16 mode)
		{
			gtString strPath = (FilePath == null ? null : new gtString(FilePath));
			Open(strPath, mode);
			if (strPath != null &&
				!Environment.HasShutdownStarted && strPath.ReleaseObject() == 0)
				strPath.Destroy();
		}

		public void Open(gtString path, sbyte* file_name, System.Int16 mode)
		{
			gtString strPath = (file_name == null ? null : new gtString(file_name));
			Open(path, strPath, mode);
			if (strPath != null &&
				!Environment.HasShutdownStarted && strPath.ReleaseObject() == 0)
				strPath.Destroy();
		}
		
		public override void Close()
		{
			// An error left by an earlier call is cleared first so the error state reflects only
			// this call; most methods here and in the shape wrappers begin the same way.
			if (m_err_num != 0)
				m_clear_err0();
			int handle = m_hFile;
			if (handle != 0)
			{
				// Closing only a nonzero handle and zeroing it afterwards makes a second Close do
				// nothing to the handle.
				gtMain.CloseHandleXP(handle);
				m_hFile = 0;
			}

			// Buffered bytes belong to the closed handle, so they are invalidated even when no
			// handle was open.
			m_bValidDataInBuffer = false;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool IsOpened()
		{
			return m_hFile != 0 ? true : false;
		}

		public int ReadLine(sbyte* pcharBuf, int iBufLength)
		{
			if (m_err_num != 0)
				m_clear_err0();

			if (pcharBuf == null || iBufLength <= 0 || Eof())
				return 0;

			int i;
			// The line is found by reading a whole block and seeking back: from position 100 with
			// a 64-byte block and a line feed at index 9, ten bytes are counted, the file is put
			// at 110 and 10 is returned.
			int iRecIndex = Tell();
			int iReadCount = Read(pcharBuf, iBufLength);
			int iTotalBytesPassed = 0;
			// The count includes the line feed itself; with no line feed in the block every byte
			// read is counted, so a line longer than iBufLength comes back in pieces.
			for (i=0; i<iReadCount; ++i)
			{
				++iTotalBytesPassed;
				if (pcharBuf[i] == 10)
					break;
			}

			// Seeking rewinds past whatever was read beyond the line, so the next read starts at
			// the following line.
			Seek(iRecIndex + iTotalBytesPassed, 0);

			return iTotalBytesPassed;
		}
		public gtString ReadLine()
		{
			return ReadLine(false);
		}

		public int Write(gtString strData)
		{
			return (strData != null ? Write(strData.CharString(), (int)strData.Len()) : 0);
		}

		public void Flush()
		{
			if (m_err_num != 0)
				m_clear_err0();

			gtMain.FlushFileBuffers(m_hFile);
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool Eof()
		{
			if (m_err_num != 0)
				m_clear_err0();

			if (m_bValidDataInBuffer)
			{
				int iFillCount = m_iBufferFillCount;
				if (iFillCount == m_iBufferSize)
				{
					//There may be more data; if not, anything in buffer is good.
					//Position in file is fine, because the reading buffer does not go past EOF.
					if (m_iBufferInx < iFillCount)
						return false;
					//Otherwise there may (will) be more data; check against current 
					//position in file.
					m_file_direct();
				}
				else
				{
					//This is last thing in buffer, and the file is positioned
					//at the end of the buffer.
					return (m_iBufferInx < iFillCount) ? false : true;
				}
			}

			//Data is read directly from the file
			int iCurrPos = gtMain.SetFilePointer(m_hFile, 0, 0, 
				CONSTANTS.FILE_CURRENT);
			// The end offset is found by seeking to the end, so the current position must be
			// restored next or the following read would start at the end.
			int iEOFPos = gtMain.SetFilePointer(m_hFile, 0, 0, CONSTANTS.FILE_END);
			gtMain.SetFilePointer(m_hFile, iCurrPos, 0, CONSTANTS.FILE_BEGIN);
			return (iCurrPos < iEOFPos) ? false : true;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool Bof()
		{
			if (m_err_num != 0)
				m_clear_err0();

			if (m_bValidDataInBuffer)
			{
				// In buffered mode the logical offset is start plus index; a buffer loaded from 0
				// with index 0 gives 0 and so true.
				return m_iBufferStartinFile + m_iBufferInx <= 0 ? true : false;
			}
			
			return gtMain.SetFilePointer(m_hFile, 0, 0, CONSTANTS.FILE_CURRENT) <= 0 ? true : false;
		}
		
		public void Delete(gtString path, sbyte* file)
		{
			gtString strFile = new gtString(file);
			Delete(path, strFile);
			if (strFile != null &&
				!Environment.HasShutdownStarted && strFile.ReleaseObject() == 0)
				strFile.Destroy();
		}

		public void Delete(sbyte* file_path)
		{
			gtString strFilePath = (file_path == null ? null : new gtString(file_path));
			Delete(strFilePath);
			if (strFilePath != null &&
				!Environment.HasShutdownStarted && strFilePath.ReleaseObject() == 0)
				strFilePath.Destroy();
		}

		public void CreateShortcut(gtString strShortcut, gtString strTarget, 
			gtString strArguments, gtString strDescription)
		{
		}

		public static gtString GetFileFolder(gtString strFilePath)
		{
			return new gtString(Path.GetDirectoryName(strFilePath.NETGetString()));
		}

		
		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Exists(gtString strFilePath)
		{
			gtFile file = new gtFile();
			bool bRet = false;
			// Existence is judged only by whether opening in mode 1 records an error, so any open
			// failure, not just a missing file, gives false.
			if (file != null)
			{
				file.Open(strFilePath, (short)1);
				if (file.m_err_num == 0)
					bRet = true;
				// The temporary object is finalized directly once released, with its finalizer
				// suppressed so cleanup does not run twice.
				if (!Environment.HasShutdownStarted && file.ReleaseObject() == 0)
				{
					GC.SuppressFinalize(file);
					file.Finalize();
				}
			}
			return bRet;
		}

		public static gtString GetTempFileName()
		{
			// Path.GetTempFileName creates an empty file on disk and returns its path.
			return new gtString(Path.GetTempFileName());
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Rename(gtString strSrcPath, gtString strDstPath)
		{
			bool bRet = true;
			try
			{
				// File.Move throws if the source is missing or the destination exists; every
				// exception becomes a false return.
				File.Move(strSrcPath.NETGetString(), strDstPath.NETGetString());
			}
			catch
			{
				bRet = false;
			}
			return bRet;
		}

		public void Destroy()
		{
			// Suppressing first and then calling Finalize runs cleanup now and keeps the garbage
			// collector from running it a second time.
			GC.SuppressFinalize(this);
			Finalize();
		}

	#region Which functions for XP
		/// <summary>
		/// Hands positioning back to the OS file pointer: for a buffer loaded from offset 4096 with
		/// index 10, the pointer is set to 4106 and the buffer is marked invalid, so direct
		/// SetFilePointer queries see the logical position rather than the end of the buffered
		/// block.
		/// </summary>
		protected void m_file_direct()
		{
			if (m_bValidDataInBuffer)
			{
				gtMain.SetFilePointer(m_hFile, m_iBufferInx + m_iBufferStartinFile, 0, CONSTANTS.FILE_BEGIN);
				m_bValidDataInBuffer = false;
			}
		}
	#endregion

		private void m_init()
		{
			// A zero handle and a null buffer are the not-open state that IsOpened and Close rely
			// on.
			m_hFile = 0;
			m_iBufferSize = 0;
			m_buffer = null;
			m_iBufferInx = 0;
			m_iBufferFillCount = 0;
			m_iBufferStartinFile = 0;
			m_bValidDataInBuffer = false;
		}
	}
}
