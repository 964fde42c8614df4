using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
    /// <summary>
    /// The bitmap is a device-independent bitmap in unmanaged memory: the 40-byte header, the
    /// palette (biClrUsed entries of 4 bytes) and the rows, bottom row first, each padded to 4
    /// bytes. Depths of 4 and 8 (with palette) and 24 bits are drawn.
    /// </summary>
    partial class gtBitmap
    {
        /// <summary>
        /// Allocates a new bitmap of the size and depth; a depth of 8 or less gets a palette of
        /// 1 &lt;&lt; depth entries. The pixels are not set.
        /// </summary>
        public unsafe void Create(int width, int height, int depth)
        {
            if (m_err_num != 0) m_clear_err0();
            Close();
            int colors = depth <= 8 ? 1 << depth : 0;
            m_width_bytes = ((width * depth + 31) / 32) * 4;
            int size = 40 + colors * 4 + m_width_bytes * height;
            m_pDIB = (sbyte*)Module1.@new((uint)size);
            BITMAPINFOHEADER* header = (BITMAPINFOHEADER*)m_pDIB;
            *header = new BITMAPINFOHEADER();
            header->biSize = 40;
            header->biWidth = width;
            header->biHeight = height;
            header->biPlanes = 1;
            header->biBitCount = (short)depth;
            header->biSizeImage = m_width_bytes * height;
            header->biClrUsed = colors;
        }

        /// <summary>
        /// Reads a bitmap stored as its header, palette and rows at pos of the file; the file is
        /// locked meanwhile, as the maps and icons of a library share it.
        /// </summary>
        public unsafe void Read(gtEncryptedFile file, int pos)
        {
            if (m_err_num != 0) m_clear_err0();
            lock (file)
            {
                file.Seek(pos, CONSTANTS.FILE_BEGIN);
                BITMAPINFOHEADER header;
                file.Read(&header, 40);
                if (m_copy_err(file) != 0)
                    return;
                if (header.biSize != 40 || header.biWidth <= 0 || header.biHeight <= 0 || (header.biBitCount != 4 && header.biBitCount != 8 && header.biBitCount != 24))
                {
                    m_set_err(GT_ERR_FORMAT, "unsupported bitmap");
                    return;
                }
                Create(header.biWidth, header.biHeight, header.biBitCount);
                ((BITMAPINFOHEADER*)m_pDIB)->biClrUsed = header.biClrUsed;
                int rest = header.biClrUsed * 4 + m_width_bytes * header.biHeight;
                if (file.Read(m_pDIB + 40, rest) != rest)
                    m_set_err(GT_ERR_FORMAT, "bitmap cut short");
            }
        }

        /// <summary>
        /// The colour of the pixel, 0x00RRGGBB; x and y from the top left.
        /// </summary>
        public unsafe int GetPixel(int x, int y)
        {
            byte* row = GetImage() + (GetHeight() - 1 - y) * m_width_bytes;
            short depth = *(short*)(m_pDIB + 14);
            if (depth <= 8)
            {
                int index = depth == 8 ? row[x] : (x & 1) == 0 ? row[x >> 1] >> 4 : row[x >> 1] & 15;
                byte* entry = (byte*)m_pDIB + 40 + index * 4;
                return entry[2] << 16 | entry[1] << 8 | entry[0];
            }
            byte* pixel = row + x * 3;
            return pixel[2] << 16 | pixel[1] << 8 | pixel[0];
        }

        /// <summary>
        /// A rotated and zoomed copy, 24 bits deep: pixel (X, Y) of the copy shows pixel
        /// (src_left + (X cos r - Y sin r) / zoom, src_top + (X sin r + Y cos r) / zoom) of this
        /// bitmap. Pixels that fall outside show the transparent colour, or else the background.
        /// </summary>
        public unsafe gtBitmap ZoomRotate(float src_left, float src_top, int dest_width, int dest_height, float zoom, float rotation, int dest_depth)
        {
            if (m_err_num != 0) m_clear_err0();
            gtBitmap dest = new gtBitmap();
            dest.Create(dest_width > 0 ? dest_width : 1, dest_height > 0 ? dest_height : 1, 24);
            dest.m_trans_color = m_trans_color;
            if (m_background != null)
                dest.SetBackground(m_background);
            int outside;
            if (m_trans_color != null)
                outside = m_trans_color.r << 16 | m_trans_color.g << 8 | m_trans_color.b;
            else if (m_background != null)
                outside = m_background.GetRed() << 16 | m_background.GetGreen() << 8 | m_background.GetBlue();
            else
                outside = 0xFFFFFF;
            double c = Math.Cos(rotation) / zoom, s = Math.Sin(rotation) / zoom;
            int width = GetWidth(), height = GetHeight();
            int dest_w = dest.GetWidth(), dest_h = dest.GetHeight();
            byte* image = dest.GetImage();
            for (int Y = 0; Y < dest_h; Y++)
            {
                byte* pixel = image + (dest_h - 1 - Y) * dest.m_width_bytes;
                for (int X = 0; X < dest_w; X++, pixel += 3)
                {
                    int x = (int)Math.Floor(src_left + X * c - Y * s);
                    int y = (int)Math.Floor(src_top + X * s + Y * c);
                    int color = (m_pDIB != null && x >= 0 && y >= 0 && x < width && y < height) ? GetPixel(x, y) : outside;
                    pixel[0] = (byte)color;
                    pixel[1] = (byte)(color >> 8);
                    pixel[2] = (byte)(color >> 16);
                }
            }
            return dest;
        }

        /// <summary>
        /// A System.Drawing copy of the bitmap.
        /// </summary>
        public unsafe Bitmap ToBitmap()
        {
            int width = GetWidth(), height = GetHeight();
            Bitmap bitmap = new Bitmap(width, height, PixelFormat.Format24bppRgb);
            BitmapData data = bitmap.LockBits(new System.Drawing.Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb);
            for (int y = 0; y < height; y++)
            {
                byte* row = (byte*)data.Scan0 + y * data.Stride;
                for (int x = 0; x < width; x++, row += 3)
                {
                    int color = GetPixel(x, y);
                    row[0] = (byte)color;
                    row[1] = (byte)(color >> 8);
                    row[2] = (byte)(color >> 16);
                }
            }
            bitmap.UnlockBits(data);
            return bitmap;
        }

        /// <summary>
        /// Makes the brush's colour the transparent one; null makes the bitmap opaque.
        /// </summary>
        public void SetTransparent(gtBrush v)
        {
            m_trans_color = v != null ? new gt_trans_color { r = (byte)v.GetRed(), g = (byte)v.GetGreen(), b = (byte)v.GetBlue() } : null;
        }

        /// <summary>
        /// A new brush of the transparent colour, or null when the bitmap is opaque.
        /// </summary>
        public gtBrush GetTransparent()
        {
            gt_trans_color color = m_trans_color;
            return color != null ? new gtBrush(color.r, color.g, color.b) : null;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool IsTransparent()
        {
            return m_trans_color != null;
        }
    }
}
