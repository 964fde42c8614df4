namespace GpsViewNET;

internal abstract class gtEncryptedFile : gtFile
{
	public abstract void SetKey(gtString strKey);


	public abstract gtString GetKey();


	unsafe abstract protected void Encrypt(uint fileOffset, void* data, int len);


	unsafe abstract protected void Decrypt(uint fileOffset, void* data, int len);


	public gtEncryptedFile()
	{
	}


	/// <summary>
	/// Reads as gtFile does and decrypts what was read, by its offset in the file.
	/// </summary>
	unsafe public new int Read(void* data, int len)
	{
		int offset = Tell();
		int read = base.Read(data, len);
		if (read > 0)
			Decrypt((uint)offset, data, read);
		return read;
	}


	public new void delete()
	{
		System.GC.SuppressFinalize(this);
		base.Finalize();
	}
};
