/*
 * Abstract contract for crypt services: implementations keep a key and process dataSize bytes at
 * data for a given destination offset.
 */
namespace GpsViewNET;

internal abstract class gtCryptService : gtObject
{
	public abstract void SetKey(gtString strKey);


	public abstract gtString GetKey();


	unsafe public abstract void Encrypt(uint destinationOffset, void* data, int dataSize);


	unsafe public abstract void Decrypt(uint destinationOffset, void* data, int dataSize);


	public gtCryptService()
	{
	}


	public new void delete()
	{
		System.GC.SuppressFinalize(this);
		base.Finalize();
	}
}
