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


	public new void delete()
	{
		System.GC.SuppressFinalize(this);
		base.Finalize();
	}
};
