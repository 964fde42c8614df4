/*
 * Crypt service that only keeps a reference-counted key; Encrypt and Decrypt leave the data
 * unchanged. SetKey adds a reference to the new key before releasing the old one, so setting the
 * same key again does not delete it. GetKey hands the key out with one added reference.
 */
namespace GpsViewNET;

class gtNOPCryptService : gtCryptService
{
	private gtString m_strKey;

	public gtNOPCryptService()
	{
		try
		{
			if (m_err_num != 0)
			{
				m_clear_err0();
			}
			m_strKey = null;
		}
		catch
		{
			base.delete();
			throw;
		}
	}


	public override void SetKey(gtString strKey)
	{
		if (0 != m_err_num)
		{
			m_clear_err0();
		}

		if (null != strKey)
		{
			strKey.AddReference();
		}


		if (m_strKey != null && !System.Environment.HasShutdownStarted)
			if (0 == m_strKey.ReleaseObject())
			{
				gtString gtStr = m_strKey;
				if (null != gtStr) gtStr.delete();
			}


		m_strKey = null;
		m_strKey = strKey;
	}


	public override gtString GetKey()
	{
		if (m_err_num != 0)
		{
			m_clear_err0();
		}

		gtString key = m_strKey;

		if (null != key)
		{
			key.AddReference();
		}

		return m_strKey;
	}


	unsafe public override void Encrypt(uint destinationOffset, void* data, int dataSize)
	{
	}


	unsafe public override void Decrypt(uint destinationOffset, void* data, int dataSize)
	{
	}


	public new void delete()
	{
		System.GC.SuppressFinalize(this);
		this.Finalize();
	}
}
