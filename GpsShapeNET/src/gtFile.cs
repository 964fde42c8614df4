using GpsShapeNET;
using System;
using System.Runtime.InteropServices;

#pragma warning disable 0626, 1591, 0149, 0169
namespace GpsShapeNET
{
internal partial class gtFile : gtObject
{
	/// <summary>
	/// Handle from the platform file API; zero means no file is open, and Close resets it to zero
	/// after closing.
	/// </summary>
	protected int m_hFile;

	private int m_iBufferSize;

	/// <summary>
	/// Read buffer; m_iBufferInx is the cursor inside it and m_iBufferStartinFile the file offset
	/// of its first byte.
	/// </summary>
	private unsafe sbyte* m_buffer;

	private int m_iBufferInx;

	private int m_iBufferFillCount;

	private int m_iBufferStartinFile;

	/// <summary>
	/// When true, the buffer, not the OS file pointer, holds the logical position; m_file_direct
	/// syncs the two.
	/// </summary>
	private bool m_bValidDataInBuffer;

	public unsafe gtFile(sbyte* szPath, short mode)
	{
		bool flag = false;
		try
		{
			this.m_init();
			gtString gtString;
			if (szPath != null)
			{
				gtString = new gtString(szPath);
			}
			else
			{
				gtString = null;
			}
			this.Open(gtString, mode);
			// The temporary string is released only while the runtime is not shutting down, so
			// finalizer-time teardown does not touch other objects.
			if (gtString != null && !System.Environment.HasShutdownStarted && 0 == gtString.ReleaseObject())
			{
				gtString.DestroyObject();
			}
			flag = true;
		}
		finally
		{
			// If m_init or Open throws, oc runs so a half-built object still releases what it
			// holds.
			if (!flag)
			{
				this.DestroyObject();
			}
		}
	}

	public gtFile(gtString strPath, short mode)
	{
		bool flag = false;
		try
		{
			this.m_init();
			this.Open(strPath, mode);
			flag = true;
		}
		finally
		{
			if (!flag)
			{
				this.DestroyObject();
			}
		}
	}

	/// <summary>
	/// Opens with mode 1, the same mode Exists uses to test for a file.
	/// </summary>
	public unsafe gtFile(sbyte* szPath)
	{
		bool flag = false;
		try
		{
			this.m_init();
			gtString gtString;
			if (szPath != null)
			{
				gtString = new gtString(szPath);
			}
			else
			{
				gtString = null;
			}
			this.Open(gtString, 1);
			if (gtString != null && !System.Environment.HasShutdownStarted && 0 == gtString.ReleaseObject())
			{
				gtString.DestroyObject();
			}
			flag = true;
		}
		finally
		{
			if (!flag)
			{
				this.DestroyObject();
			}
		}
	}

	public gtFile(gtString strPath)
	{
		bool flag = false;
		try
		{
			this.m_init();
			this.Open(strPath, 1);
			flag = true;
		}
		finally
		{
			if (!flag)
			{
				this.DestroyObject();
			}
		}
	}

	public gtFile()
	{
		bool flag = false;
		try
		{
			this.m_init();
			flag = true;
		}
		finally
		{
			if (!flag)
			{
				this.DestroyObject();
			}
		}
	}

	public unsafe void Open(sbyte* FilePath, short mode)
	{
		gtString gtString;
		if (FilePath != null)
		{
			gtString = new gtString(FilePath);
		}
		else
		{
			gtString = null;
		}
		this.Open(gtString, mode);
		if (gtString != null && !System.Environment.HasShutdownStarted && 0 == gtString.ReleaseObject())
		{
			gtString.DestroyObject();
		}
	}

	public unsafe void Open(gtString path, sbyte* file_name, short mode)
	{
		gtString gtString;
		if (file_name != null)
		{
			gtString = new gtString(file_name);
		}
		else
		{
			gtString = null;
		}
		this.Open(path, gtString, mode);
		if (gtString != null && !System.Environment.HasShutdownStarted && 0 == gtString.ReleaseObject())
		{
			gtString.DestroyObject();
		}
	}

	public override void Close()
	{
		if (this.m_err_num != 0)
		{
			this.m_clear_err0();
		}
		// Copied to a local so the handle is read once before closing and clearing it.
		int hFile = this.m_hFile;
		if (hFile != 0)
		{
			Module1.CloseHandleXP(hFile);
			this.m_hFile = 0;
		}
		// Buffered data belongs to the closed handle and must not be served after a reopen.
		this.m_bValidDataInBuffer = false;
	}

	/// <summary>
	/// Return true if the file is opened.
	/// </summary>
	/// <remarks>
	/// Returns 1 if the file is opened already and 0 if it is not.
	/// </remarks>
	[return: MarshalAs(UnmanagedType.U1)]
	public bool IsOpened()
	{
		int arg;
		if (this.m_hFile == 0)
		{
			arg = 0;
		}
		else
		{
			arg = 1;
		}
		return (byte)arg != 0;
	}

	/// <summary>
	/// Reads the next line of the file in the memory pointer pointed to by pcharBuf.
	/// </summary>
	/// <param name="pcharBuf">
	/// Starting address of the memory location where line has to be stored
	/// </param>
	/// <param name="iBufLength">
	/// Length of the memory alloctaed for the passed buffer.
	/// </param>
	/// <returns>
	/// On success, returns the length of the line including the line feed character.
	/// On failure, 0 is returned as the length.
	/// </returns>
	public unsafe int ReadLine(sbyte* pcharBuf, int iBufLength)
	{
		if (this.m_err_num != 0)
		{
			this.m_clear_err0();
		}
		int num = 0;
		// A null buffer, a non-positive length or end of file returns 0 without moving the
		// position.
		if (pcharBuf != null && iBufLength > 0 && !this.Eof())
		{
			int num2 = this.Tell();
			int num3 = this.Read((void*)pcharBuf, iBufLength);
			int num4 = 0;
			if (0 < num3)
			{
				do
				{
					num++;
					if (pcharBuf[num4] == 10)
					{
						break;
					}
					num4 = num4 + 1;
				}
				while (num4 < num3);
			}
			// Seek mode 0 is absolute, so the extra bytes read past the line are given back.
			this.Seek(num2 + num, 0);
		}
		return num;
	}

	public gtString ReadLine()
	{
		return this.ReadLine(false);
	}

	/// <summary>
	/// Write number of bytes into this buffer
	/// </summary>
	public unsafe int Write(gtString strData)
	{
		if (strData != null)
		{
			return this.Write(strData.CharString(), (int)strData.Len());
		}
		return 0;
	}

	/// <summary>
	/// Flush the file's data as in WIN API FlushFileBuffers.
	/// </summary>
	public void Flush()
	{
		if (this.m_err_num != 0)
		{
			this.m_clear_err0();
		}
		Module1.FlushFileBuffers(this.m_hFile);
	}

	/// <summary>
	/// Determines wether the current position of the file is at Eof
	/// or not. Returns zero if not at Eof and non-zero
	/// if at Eof.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	public unsafe bool Eof()
	{
		if (this.m_err_num != 0)
		{
			this.m_clear_err0();
		}
		// A buffer filled only partly means the file ended inside it, so the cursor alone decides
		// end of file.
		if (this.m_bValidDataInBuffer)
		{
			int iBufferFillCount = this.m_iBufferFillCount;
			if (iBufferFillCount == this.m_iBufferSize)
			{
				if (this.m_iBufferInx < iBufferFillCount)
				{
					return false;
				}
				// A full buffer that is used up says nothing about the file end, so the OS pointer
				// is synced and asked instead.
				this.m_file_direct();
			}
			else
			{
				int arg;
				if (this.m_iBufferInx < iBufferFillCount)
				{
					arg = 0;
				}
				else
				{
					arg = 1;
				}
				return (byte)arg != 0;
			}
		}
		// Saves the current offset, seeks to the end to learn the size, then restores the offset;
		// moves 1 and 2 are current and end.
		int num = Module1.SetFilePointer(this.m_hFile, 0, 0, 1);
		int num2 = Module1.SetFilePointer(this.m_hFile, 0, 0, 2);
		Module1.SetFilePointer(this.m_hFile, num, 0, 0);
		int arg2;
		if (num < num2)
		{
			arg2 = 0;
		}
		else
		{
			arg2 = 1;
		}
		return (byte)arg2 != 0;
	}

	/// <summary>
	/// Determines wether the current position of the file is at Bof
	/// or not. Returns zero if not at Bof and non-zero
	/// if at Bof.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	public unsafe bool Bof()
	{
		if (this.m_err_num != 0)
		{
			this.m_clear_err0();
		}
		bool result;
		if (this.m_bValidDataInBuffer)
		{
			int arg;
			// Buffer start plus cursor is the logical position; zero means beginning of file.
			if (this.m_iBufferStartinFile + this.m_iBufferInx > 0)
			{
				arg = 0;
			}
			else
			{
				arg = 1;
			}
			result = ((byte)arg != 0);
		}
		else
		{
			int arg2;
			if (Module1.SetFilePointer(this.m_hFile, 0, 0, 1) > 0)
			{
				arg2 = 0;
			}
			else
			{
				arg2 = 1;
			}
			result = ((byte)arg2 != 0);
		}
		return result;
	}

	/// <summary>
	/// Delete a certain file speficified by the path.
	/// </summary>
	public unsafe void Delete(gtString path, sbyte* @file)
	{
		// Unlike the other pointer overloads, a null name is not mapped to a null string here.
		gtString gtString = new gtString(@file);
		this.Delete(path, gtString);
		if (gtString != null && !System.Environment.HasShutdownStarted && 0 == gtString.ReleaseObject())
		{
			gtString.DestroyObject();
		}
	}

	/// <summary>
	/// Delete the file specified by path
	/// </summary>
	public unsafe void Delete(sbyte* file_path)
	{
		gtString gtString;
		if (file_path != null)
		{
			gtString = new gtString(file_path);
		}
		else
		{
			gtString = null;
		}
		this.Delete(gtString);
		if (gtString != null && !System.Environment.HasShutdownStarted && 0 == gtString.ReleaseObject())
		{
			gtString.DestroyObject();
		}
	}

    public void CreateShortcut(gtString strShortcut, gtString strTarget, gtString strArguments, gtString strDescription)
    {
    }

    /// <summary>
    /// Get Folder from specified File Path
    /// </summary>
    public static gtString GetFileFolder(gtString strFilePath)
    {
        // Converted through a .NET string and System.IO.Path, so a null strPath throws here.
        return new gtString(
            System.IO.Path.GetDirectoryName(strFilePath.NETGetString()));
    }
    
    /// <summary>
    /// gtFile::Exists as a static function.
    /// 
    /// This static function determines whether a file exists.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    public static bool Exists(gtString strFilePath)
    {
        gtFile file;
        bool res = false;

        // A file counts as existing when opening it with mode 1 leaves no error code.
        file = new gtFile();
        if (file != null)
        {
            file.Open(strFilePath, (short)1);
            if (0 == file.m_err_num)
                res = true;

            if (!System.Environment.HasShutdownStarted &&
                   0 == file.ReleaseObject())
            {
                // Suppressed first so Finalize runs once here and not again from the collector.
                GC.SuppressFinalize(file);
                file.Finalize();
            }
        }

        return (res);
    }

    /// <summary>
    /// Get a temporary file's name.
    /// 
    /// </summary>
    public static gtString GetTempFileName()
    {
        return new gtString(
            System.IO.Path.GetTempFileName());
    }

    /// <summary>
    /// gtFile::Rename as a static function.
    /// 
    /// This static function renames a file.
    /// Returns false if the file could not be moved to the new name.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    public static bool Rename(gtString strSrcPath, gtString strDstPath)
    {
        bool res = true;
        // Any exception from File.Move, such as a missing source or an existing target, becomes
        // false.
        try
        {
            System.IO.File.Move(strSrcPath.NETGetString(), strDstPath.NETGetString());
        }
        catch(Exception)
        {
            res = false;
        }
        return (res);
    }

    protected unsafe void m_file_direct()
	{
		// Moves the OS pointer to the logical buffered position and drops the buffer; nothing
		// happens when the buffer is not active.
		if (this.m_bValidDataInBuffer)
		{
			Module1.SetFilePointer(this.m_hFile, this.m_iBufferInx + this.m_iBufferStartinFile, 0, 0);
			this.m_bValidDataInBuffer = false;
		}
	}

	private unsafe void m_init()
	{
		this.m_hFile = 0;
		this.m_iBufferSize = 0;
		this.m_buffer = null;
		this.m_iBufferInx = 0;
		this.m_iBufferFillCount = 0;
		this.m_iBufferStartinFile = 0;
		this.m_bValidDataInBuffer = false;
	}

	/// <summary>
	/// Finalize runs once now; the collector is told not to run it again.
	/// </summary>
	public void DestroyFile()
	{
		GC.SuppressFinalize(this);
        Finalize();
	}
}
}
#pragma warning restore 0626, 1591, 0149, 0169
