namespace GpsViewNET;

internal partial class gtAutoCryptFile
{
	/// <summary>
	/// The key that the service encrypts and decrypts with; without a key the data is read and
	/// written as it is.
	/// </summary>
	public override void SetKey(gtString strKey)
	{
		if (m_err_num != 0)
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
				m_strKey.delete();
			}

		m_strKey = strKey;

		if (null != m_service)
		{
			m_service.SetKey(strKey);
		}
	}


	/// <summary>
	/// Picks the service of the algorithm; a key already set is handed to it.
	/// </summary>
	public void SetEncryption(EncryptionAlgorithm algorithm)
	{
		if (m_err_num != 0)
		{
			m_clear_err0();
		}

		switch (algorithm)
		{
			case EncryptionAlgorithm.Xor:
				m_service = new gtXorCryptService();
				break;

			case EncryptionAlgorithm.Xor_v2:
				m_service = new gtXorCryptServiceV2();
				break;

			default:
				m_service = new gtNOPCryptService();
				break;
		}

		m_algorithm = algorithm;

		if (null != m_strKey)
		{
			m_service.SetKey(m_strKey);
		}
	}
}
