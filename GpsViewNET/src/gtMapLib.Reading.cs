using System;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
/// <summary>
/// A map library file: the four letters GTML, the int 4 and the int of its EncryptionAlgorithm,
/// then chunks of a four-letter id, an int size and that many bytes: MAP (gtMap.Read) and ICON
/// (gtIcon.Read); others are skipped. Ints and doubles are little-endian, strings an int length
/// and that many Latin-1 bytes. Everything after the first 12 bytes is encrypted with the key.
/// </summary>
internal partial class gtMapLib
{
public const uint GT_CHUNK_LIBRARY = 0x4C4D5447;	// "GTML"
public const uint GT_CHUNK_MAP = 0x2050414D;		// "MAP "
public const uint GT_CHUNK_ICON = 0x4E4F4349;		// "ICON"

/// <summary>
/// Reads the library at FilePath, decrypted with the key (null for none). Unless merge is set,
/// the maps and icons held before are dropped first.
/// </summary>
public unsafe void Open(gtString FilePath, [MarshalAs(UnmanagedType.U1)] bool merge, gtString key)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (!merge)
	{
		this.Close();
		this.m_maps = new gtLinkedList();
		this.m_icons = new gtLinkedList();
	}
	gtAutoCryptFile file = new gtAutoCryptFile();
	file.Open(FilePath, (short)1);
	if (this.m_copy_err(file) != 0)
	{
		return;
	}
	uint id = 0;
	int size = 0, algorithm = 0;
	int length = file.Seek(0, CONSTANTS.FILE_END);
	file.Seek(0, CONSTANTS.FILE_BEGIN);
	file.Read(&id, 4);
	file.Read(&size, 4);
	file.Read(&algorithm, 4);
	if (id != GT_CHUNK_LIBRARY || size != 4)
	{
		this.m_set_err(GT_ERR_FORMAT, "not a map library");
		file.Close();
		return;
	}
	file.SetEncryption((gtAutoCryptFile.EncryptionAlgorithm)algorithm);
	file.SetKey(key);
	while (!this.m_bCancel && file.Read(&id, 4) == 4 && file.Read(&size, 4) == 4)
	{
		int end = file.Tell() + size;
		if (size < 0 || end > length)
		{
			// A chunk that does not fit in the file: the library is damaged or read with the
			// wrong key.
			this.m_set_err(GT_ERR_FORMAT, "bad map library chunk");
			break;
		}
		if (id == GT_CHUNK_MAP)
		{
			gtMap map = new gtMap();
			map.Read(file);
			if (this.m_copy_err(map) != 0)
			{
				break;
			}
			this.AddMap(map);
			if (!System.Environment.HasShutdownStarted && map.ReleaseObject() == 0)
			{
				map.DestroyObject();
			}
		}
		else if (id == GT_CHUNK_ICON)
		{
			gtIcon icon = new gtIcon();
			icon.Read(file);
			if (this.m_copy_err(icon) != 0)
			{
				break;
			}
			this.m_icons.Insert(icon, -1, false);
			if (!System.Environment.HasShutdownStarted && icon.ReleaseObject() == 0)
			{
				icon.DeleteIcon();
			}
		}
		file.Seek(end, CONSTANTS.FILE_BEGIN);
	}
	// The maps and icons keep the file open to read their bitmaps when they are drawn.
	if (!System.Environment.HasShutdownStarted && file.ReleaseObject() == 0)
	{
		file.delete();
	}
}

/// <summary>
/// Adds the map at the end of the list; the list takes a reference.
/// </summary>
public void AddMap(gtMap map)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	this.m_maps.Insert(map, -1, false);
}

/// <summary>
/// The map at index, counted from 1, with a reference; null outside 1 to GetMapCount.
/// </summary>
public gtMap GetMapByIndex(int index)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	return (gtMap)this.m_maps.GetByIndex(index);
}

public gtIcon GetIconByIndex(int index)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	return (gtIcon)this.m_icons.GetByIndex(index);
}

/// <summary>
/// A string as the library stores it: an int length and that many Latin-1 bytes.
/// </summary>
public static unsafe gtString ReadString(gtEncryptedFile file)
{
	int len = 0;
	file.Read(&len, 4);
	if (len <= 0 || len > 65535)
	{
		return new gtString("");
	}
	sbyte* text = stackalloc sbyte[len];
	file.Read(text, len);
	return new gtString(text, len);
}
}
}
