using System;
using System.IO;
using System.Text;

namespace GpsViewNET
{
	internal unsafe partial class gtFile
	{
		/// <summary>
		/// Mode 1 opens an existing file to read, 2 creates (or empties) a file to read and write,
		/// 3 opens an existing file to read and write. A failure leaves the file closed with error
		/// GT_ERR_FILE.
		/// </summary>
		public void Open(gtString path, System.Int16 mode)
		{
			if (m_err_num != 0)
				m_clear_err0();
			Close();
			try
			{
				if (mode == 1)
					m_hFile = gtMain.CreateFileXP(path.NETGetString(), FileMode.Open, FileAccess.Read);
				else
					m_hFile = gtMain.CreateFileXP(path.NETGetString(), mode == 2 ? FileMode.Create : FileMode.Open, FileAccess.ReadWrite);
			}
			catch (Exception ex)
			{
				m_set_err(GT_ERR_FILE, ex.Message);
			}
		}

		public void Open(gtString path, gtString file_name, System.Int16 mode)
		{
			gtString strPath = new gtString(Path.Combine(path.NETGetString(), file_name.NETGetString()));
			Open(strPath, mode);
			if (!Environment.HasShutdownStarted && strPath.ReleaseObject() == 0)
				strPath.Destroy();
		}

		/// <summary>
		/// Reads at most iLength bytes and returns how many were read; 0 at end of file.
		/// </summary>
		public int Read(void* pData, int iLength)
		{
			if (m_err_num != 0)
				m_clear_err0();
			m_file_direct();
			return gtMain.ReadFile(m_hFile, pData, iLength);
		}

		public int Write(void* pData, int iLength)
		{
			if (m_err_num != 0)
				m_clear_err0();
			m_file_direct();
			try
			{
				return gtMain.WriteFile(m_hFile, pData, iLength);
			}
			catch (Exception ex)
			{
				m_set_err(GT_ERR_FILE, ex.Message);
				return 0;
			}
		}

		/// <summary>
		/// Moves to iOffset from the start (0), the current position (1) or the end (2) and returns
		/// the new position.
		/// </summary>
		public int Seek(int iOffset, int iMethod)
		{
			if (m_err_num != 0)
				m_clear_err0();
			if (m_bValidDataInBuffer && iMethod == CONSTANTS.FILE_CURRENT)
			{
				iOffset += m_iBufferStartinFile + m_iBufferInx;
				iMethod = CONSTANTS.FILE_BEGIN;
			}
			m_bValidDataInBuffer = false;
			return gtMain.SetFilePointer(m_hFile, iOffset, 0, iMethod);
		}

		public int Tell()
		{
			if (m_err_num != 0)
				m_clear_err0();
			if (m_bValidDataInBuffer)
				return m_iBufferStartinFile + m_iBufferInx;
			return gtMain.SetFilePointer(m_hFile, 0, 0, CONSTANTS.FILE_CURRENT);
		}

		/// <summary>
		/// Reads the next line; the line feed (and a carriage return before it) is kept only when
		/// bKeepNewLine is true. Returns null at end of file.
		/// </summary>
		public gtString ReadLine(bool bKeepNewLine)
		{
			if (Eof())
				return null;
			StringBuilder line = new StringBuilder();
			sbyte c;
			while (Read(&c, 1) == 1)
			{
				line.Append((char)(byte)c);
				if (c == 10)
					break;
			}
			string text = line.ToString();
			return new gtString(bKeepNewLine ? text : text.TrimEnd('\r', '\n'));
		}

		public void Delete(gtString path, gtString file)
		{
			gtString strFilePath = new gtString(Path.Combine(path.NETGetString(), file.NETGetString()));
			Delete(strFilePath);
			if (!Environment.HasShutdownStarted && strFilePath.ReleaseObject() == 0)
				strFilePath.Destroy();
		}

		public void Delete(gtString file_path)
		{
			if (m_err_num != 0)
				m_clear_err0();
			try
			{
				File.Delete(file_path.NETGetString());
			}
			catch (Exception ex)
			{
				m_set_err(GT_ERR_FILE, ex.Message);
			}
		}
	}
}
