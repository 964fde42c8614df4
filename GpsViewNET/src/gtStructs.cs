using System.Runtime.InteropServices;

// Namespaces that some files name in a using and that hold nothing used.
namespace gtConst { }
namespace gtLib { }
namespace GpsView { }
namespace GpsDrawNET { }

namespace GpsViewNET
{
	/// <summary>
	/// The Win32 device-independent bitmap header: 40 bytes, followed in a DIB by the palette and
	/// the pixels.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct BITMAPINFOHEADER
	{
		public int biSize;
		public int biWidth;
		public int biHeight;
		public short biPlanes;
		public short biBitCount;
		public int biCompression;
		public int biSizeImage;
		public int biXPelsPerMeter;
		public int biYPelsPerMeter;
		public int biClrUsed;
		public int biClrImportant;
	}

	internal struct RGBQUAD
	{
		public byte rgbBlue;
		public byte rgbGreen;
		public byte rgbRed;
		public byte rgbReserved;
	}

	internal struct BITMAPINFO
	{
		public BITMAPINFOHEADER bmiHeader;
		public RGBQUAD bmiColors;
	}

	/// <summary>
	/// A palette entry as the map files store it: red, green, blue.
	/// </summary>
	internal struct rgb_color
	{
		public byte r;
		public byte g;
		public byte b;
	}

	internal struct tagPOINT
	{
		public int x;
		public int y;
	}

	internal struct DPOINT
	{
		public double X;
		public double Y;
	}

	/// <summary>
	/// Move methods of gtFile.Seek.
	/// </summary>
	internal static class SeekMethod
	{
		public const int SEEK_CUR = 1;
	}

	/// <summary>
	/// The header of a metadata entry: the length of its name and of its value.
	/// </summary>
	internal struct gt_meta_chunk_header
	{
		public int name_size;
		public int value_size;
	}

	/// <summary>
	/// The colour of a bitmap that is drawn transparent.
	/// </summary>
	internal class gt_trans_color
	{
		public byte r;
		public byte g;
		public byte b;
	}

	/// <summary>
	/// The scale of a map: easting (or longitude) and northing (or latitude) per pixel of the map
	/// bitmap, in x and in y; pixel (0, 0) lies at the map's origo.
	/// </summary>
	internal struct gt_map_header
	{
		public double dedx, dedy, dndx, dndy;
	}

	/// <summary>
	/// The scale of a polar map: the pole at pixel (x0, y0) (y counted upward) with northing n0;
	/// a point lies at angle (e - e0) * dvde and distance (n - n0) * drdn from it.
	/// </summary>
	internal struct gt_map_header_polar
	{
		public double x0, y0, e0, n0, dvde, drdn;
	}

	/// <summary>
	/// The size of a map's bitmap.
	/// </summary>
	internal struct gt_map_header_ex
	{
		public int width, height;
	}

	/// <summary>
	/// Whether an icon's bitmap has a transparent colour, and which (0x00RRGGBB).
	/// </summary>
	internal struct gt_icon_header
	{
		public int transparent;
		public int color;
	}
}
