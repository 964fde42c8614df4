namespace GpsViewNET;

partial class gtXorCryptService
{
	/// <summary>
	/// XORs each byte with the byte of the stored key at its offset in the file, the key
	/// repeating; the same call encrypts and decrypts.
	/// </summary>
	private unsafe void m_XorBuffer(uint destinationOffset, void* data, int len)
	{
		gtString key = m_strKey;
		if (null == key || 0 == key.Len())
		{
			return;
		}

		sbyte* key_str = key.CharString();
		int key_len = key.Len();
		byte* p = (byte*)data;

		for (int i = 0; i < len; ++i)
		{
			p[i] ^= (byte)key_str[(destinationOffset + (uint)i) % (uint)key_len];
		}
	}
}
