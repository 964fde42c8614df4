/*
 * Xor service variant that stores its key in rotated form. SetKey rotates a copy of each key byte
 * left by one bit before giving it to the base. GetKey rotates a copy of the stored key right by
 * one bit, so callers get back the key they set.
 */
namespace GpsViewNET;


internal class gtXorCryptServiceV2 : gtXorCryptService
{
	public gtXorCryptServiceV2()
	{
		try
		{
			if (m_err_num != 0)
			{
				m_clear_err0();
			}
		}
		catch
		{
			base.delete();
			throw;
		}
	}


	public override unsafe void SetKey(gtString strKey)
	{
		gtString new_key = new gtString(strKey);

		byte c;

		sbyte* byte_str = new_key.CharString();

		for (int i = 0; i < new_key.Len(); ++i)
		{
			c = (byte)((sbyte)byte_str[i]);
			// Example of the left rotation: 0x81 gives 0x102 | 0x01, and the cast keeps the low
			// byte 0x03.
			byte_str[i] = (sbyte)((c << 1) | (c >> 7));
		}


		base.SetKey(new_key);

		// The base has already added its own reference, so this releases only the temporary copy.
		if (null != new_key && !System.Environment.HasShutdownStarted)
			if (0 == new_key.ReleaseObject())
			{
				new_key.delete();
			}
	}


	public override unsafe gtString GetKey()
	{
		gtString temp_key = base.GetKey();

		gtString key = new gtString(temp_key);

		sbyte* byte_str = key.CharString();
		byte c;
		for (int i = 0; i < key.Len(); ++i)
		{
			c = (byte)((sbyte)byte_str[i]);
			// The right rotation undoes it: 0x03 gives 0x80 | 0x01, which is 0x81.
			byte_str[i] = (sbyte)(((c << 7) & 0x80) | (c >> 1));
		}

		if (null != temp_key && !System.Environment.HasShutdownStarted)
			if (0 == temp_key.ReleaseObject())
			{
				temp_key.delete();
			}

		return key;
	}


	public new void delete()
	{
		System.GC.SuppressFinalize(this);
		this.Finalize();
	}
}
