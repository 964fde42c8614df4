/*
 * Wraps an encrypted file with a pluggable crypt service. Both constructors clear any pending
 * error, null the key and service, and then pass the algorithm to SetEncryption, with None as the
 * default. Encrypt and Decrypt forward each block and its file offset to the service only when
 * both a service and a key are held, then call m_copy_err on the service. GetKey returns the held
 * key with one added reference, or else asks the service.
 */
namespace GpsViewNET;

internal partial class gtAutoCryptFile : gtEncryptedFile
{
	public enum EncryptionAlgorithm : int
	{
		Xor_v2 = 2,
		Xor = 1,
		None = 0
	}

	private gtString m_strKey;
	private EncryptionAlgorithm m_algorithm;
	private gtCryptService m_service;


	public gtAutoCryptFile(EncryptionAlgorithm algorithm)
	{
		try
		{
			if (m_err_num != 0)
			{
				m_clear_err0();
			}

			m_strKey = null;
			m_service = null;
			this.SetEncryption(algorithm);
		}
		catch
		{
			base.delete();
			throw;
		}
	}


	public gtAutoCryptFile()
	{
		try
		{
			if (m_err_num != 0)
			{
				m_clear_err0();
			}

			m_strKey = null;
			m_service = null;
			this.SetEncryption(EncryptionAlgorithm.None);
		}
		catch
		{
			base.delete();
			throw;
		}
	}


	public override gtString GetKey()
	{
		if (m_err_num != 0)
		{
			m_clear_err0();
		}

		gtString key = null;

		var current_key = m_strKey;
		if (null != current_key)
		{
			current_key.AddReference();
			if (null != key && !System.Environment.HasShutdownStarted)
				if (0 == key.ReleaseObject())
				{
					key.delete();
				}

			key = m_strKey;
		}
		else
		{
			// With no key of its own, the key comes from the service's GetKey, which decides the
			// reference count.
			var service = m_service;

			if (null != service)
			{
				key = service.GetKey();
			}
		}

		return key;
	}


	public EncryptionAlgorithm GetEncryption()
	{
		if (m_err_num != 0)
		{
			m_clear_err0();
		}

		return m_algorithm;
	}


	unsafe protected override void Encrypt(uint fileOffset, void* data, int dataSize)
	{
		if (m_err_num != 0)
		{
			m_clear_err0();
		}

		gtCryptService service = m_service;
		// If either the service or the key is missing, the buffer is left exactly as it was passed
		// in.
		if (null != service && null != m_strKey)
		{
			service.Encrypt(fileOffset, data, dataSize);

			m_copy_err(m_service);
		}
	}


	unsafe protected override void Decrypt(uint fileOffset, void* data, int dataSize)
	{
		if (0 != m_err_num)
		{
			m_clear_err0();
		}

		gtCryptService service = m_service;
		if (null != service && null != m_strKey)
		{
			service.Decrypt(fileOffset, data, dataSize);

			m_copy_err(m_service);
		}
	}


	public void delete()
	{
		System.GC.SuppressFinalize(this);
		this.Finalize();
	}
}
