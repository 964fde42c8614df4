/*
 * Holds the collections of maps and icons and finds them by handle or by name; removal closes an
 * item before unlinking it by handle. Name lookups walk a list by 1-based index, release each
 * rejected candidate and hand the match to the caller. The progress callbacks and the Parent
 * pointer start as null.
 */
using System;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
internal partial class gtMapLib : gtObject
{

public fpOnProgress CallbackProgress;
public fpOnProgressBegin CallbackProgressBegin;
public fpOnProgressEnd CallbackProgressEnd;
public unsafe void* Parent;

private gtLinkedList m_maps;
private gtLinkedList m_icons;

public bool m_bCancel;

public unsafe gtMapLib()
{
	bool initializeIsOk = false;
	try
	{
		this.m_maps = new gtLinkedList();
		this.m_icons = new gtLinkedList();
		this.CallbackProgress = null;
		this.CallbackProgressBegin = null;
		this.CallbackProgressEnd = null;
		this.Parent = null;
		initializeIsOk = true;
	}
	finally
	{
		if (!initializeIsOk)
		{
			//please terminate this since it didn't finish initializing
			DestroyObject();
		}
	}
}

public override void Close()
{
	// Items are closed before the lists themselves.
	this.m_maps.CloseItems();
	this.m_icons.CloseItems();
	this.m_maps.Close();
	this.m_icons.Close();
}

	/// <summary>
	/// NewMap
	/// </summary>
public gtMap NewMap(gtString Name)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	gtMap retVal = new gtMap(Name);
	this.AddMap(retVal);
	// If AddMap leaves an error number set, the new map's reference is released and null is
	// returned.
	if (this.m_err_num != 0 && retVal != null && !System.Environment.HasShutdownStarted)
	{
		if (retVal.ReleaseObject() == 0)
		{
			retVal.DestroyObject();
		}
		retVal = null;
	}
	return retVal;
}

/// <summary>
/// RemoveMap
/// </summary>
public void RemoveMap(gtMap map)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (this.m_maps != null && map != null)
	{
		// The map is closed before it is unlinked by its handle.
		map.Close();
		this.m_maps.Remove(map.GetHandle());
	}
}

public void RemoveMap(int handle)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	gtMap map;
	if (this.m_maps != null)
	{
		map = (gtMap)this.m_maps.GetByHandle(handle);
	}
	else
	{
		map = null;
	}
	this.RemoveMap(map);
	// After removal the looked-up map is released once more and destroyed when its count reaches
	// zero.
	if (map != null && !System.Environment.HasShutdownStarted)
	{
		if (map.ReleaseObject() == 0)
		{
			map.DestroyObject();
		}
	}
}

public void RemoveIcon(gtIcon icon)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (icon != null)
	{
		icon.Close();
		this.m_icons.Remove(icon.GetHandle());
	}
}

public void RemoveIcon(int handle)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	// Unlike RemoveMap, this lookup does not check whether the list exists.
	gtIcon icon = (gtIcon)this.m_icons.GetByHandle(handle);
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	if (icon != null)
	{
		icon.Close();
		this.m_icons.Remove(icon.GetHandle());
		if (!System.Environment.HasShutdownStarted)
		{
			if (icon.ReleaseObject() == 0)
			{
				// Icons whose count reaches zero are freed with DeleteIcon rather than
				// DestroyObject.
				icon.DeleteIcon();
			}
		}
	}
}

public gtMap GetMapByHandle(int handle)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	return (gtMap)this.m_maps.GetByHandle(handle);
}

public gtMap GetMapByName(gtString a)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	gtMap retVal = null;
	int numItems = this.m_maps.Count();
	retVal = null;
if (1 <= numItems)
{
	// Indexes run from 1 to Count. Each name is released after comparing; a non-matching map is
	// released and nulled, so no match or an empty list gives null, and a match keeps its
	// reference for the caller.
	for (int i = 1; i <= numItems; i++)
	{
		retVal = (gtMap)this.m_maps.GetByIndex(i);
		gtString mapName = retVal.GetName();
		bool bRet = mapName.Compare(a);
		if (mapName != null && !System.Environment.HasShutdownStarted)
		{
			if (mapName.ReleaseObject() == 0)
			{
				mapName.DestroyObject();
			}
		}
		if (bRet)
		{
			break;
		}
		if (retVal != null && !System.Environment.HasShutdownStarted)
		{
			if (retVal.ReleaseObject() == 0)
			{
				retVal.DestroyObject();
			}
			retVal = null;
		}
	}
}
	return retVal;
}

public int GetMapCount()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	return this.m_maps.Count();
}

public gtIcon GetIconByHandle(int handle)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	return (gtIcon)this.m_icons.GetByHandle(handle);
}

public gtIcon GetIconByName(gtString iconName)
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	gtIcon retVal = null;
	int numItems = this.m_icons.Count();
	retVal = null;
if (1 <= numItems)
{
	for (int i = 1; i <= numItems; i++)
	{
		retVal = (gtIcon)this.m_icons.GetByIndex(i);
		gtString name = retVal.GetName();
		bool bRet = name.Compare(iconName);
		if (name != null && !System.Environment.HasShutdownStarted)
		{
			if (name.ReleaseObject() == 0)
			{
				name.DestroyObject();
			}
		}
		if (bRet)
		{
			break;
		}
		// Same walk as GetMapByName, but a candidate whose count reaches zero is freed with
		// DeleteIcon.
		if (retVal != null && !System.Environment.HasShutdownStarted)
		{
			if (retVal.ReleaseObject() == 0)
			{
				retVal.DeleteIcon();
			}
			retVal = null;
		}
	}
}
	return retVal;
}

public int GetIconCount()
{
	if (this.m_err_num != 0)
	{
		this.m_clear_err0();
	}
	return this.m_icons.Count();
}

public void Open(gtString FilePath, [MarshalAs(UnmanagedType.U1)] bool merge)
{
	// Forwards to the three-argument Open with null as the third argument; the one-argument form
	// also passes merge as false.
	this.Open(FilePath, merge, (gtString)null);
}

public void Open(gtString FilePath)
{
	this.Open(FilePath, false, (gtString)null);
}

public void DeleteMapLib()
{
	System.GC.SuppressFinalize(this);
	typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
}
}
}
