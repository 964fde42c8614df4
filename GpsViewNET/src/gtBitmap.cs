/*
 * Wraps a packed device-independent bitmap held in one native block that starts with a Windows
 * BITMAPINFOHEADER, then the palette, then the pixel rows. The size and dimension getters read
 * header fields straight from fixed byte offsets in m_pDIB and return zero or null when no block
 * is attached. Clear fills the pixel area with the background brush's color in a layout chosen by
 * the header's bit count. SetPalette writes palette entries in place, and Close frees the block.
 */
using System;
using System.Runtime.InteropServices;

namespace GpsViewNET
{
    partial class gtBitmap : gtObject
    {
        /// <summary>
        /// Bytes per pixel row; Clear multiplies it by the header height to size the fill.
        /// </summary>
        int m_width_bytes = 0;
        /// <summary>
        /// Native block; header fields are read at offset 4 for width, 8 for height, 14 for bit
        /// count, 20 for image size and 32 for palette entry count.
        /// </summary>
        unsafe sbyte* m_pDIB = null;
        /// <summary>
        /// Brush that Clear takes its color from; this object holds one reference to it.
        /// </summary>
        gtBrush m_background = null;

        gt_trans_color m_trans_color = null;

        public override unsafe void Close()
        {
            if (m_err_num != 0) m_clear_err0();

            if (m_pDIB != null)
            {
                Module1.delete(m_pDIB);
                // Nulling the pointer after delete makes a second Close do nothing and lets the
                // getters fall back to zero.
                m_pDIB = null;
            }
        }

        /* Set Functions */

        /*====================================================================
            Rotates and resizes the bitmap
        ====================================================================*/
        public gtBitmap ZoomRotate(
        int src_left,
        int src_top,
        int dest_width,
        int dest_height,
        float zoom,
        float rotation,
        int dest_depth)
        {
            // Converts the integer source corner to float and hands every argument to the float
            // overload.
            return ZoomRotate(
                (float)src_left,
                (float)src_top,
                dest_width,
                dest_height,
                zoom,
                rotation,
                dest_depth);
        }

        /*====================================================================
            Fills the background (m_background) with color
        ====================================================================*/
        public unsafe void Clear()
        {
            int* image = null;
            sbyte* l = m_pDIB;
            uint B;
            uint G;
            uint R;
            ushort RGB565;
            int D6;
            int BGR888;
            int GBR888;
            int RGB101010;

            // Bit count from offset 14; with no block it is zero, which sends Clear to the default
            // branch with a zero count, so nothing is written.
            int nDepth = (l != null) ? *(ushort*)(l + 14) : 0;
            int nLines;

            /* Set image equal to start of image data */
            if (l != null)
            {
                BITMAPINFO* pInfo = (BITMAPINFO*)l;
                // Pixels start after the header, whose size is its first int, plus four bytes per
                // palette entry counted at offset 32.
                image = (int*)(l + (*(int*)(l + 32) << 2) + *(int*)pInfo);
            }
            else
                image = null; 

            // m_background must be set before Clear, because its color is read with no null check.
            R = (uint)m_background.GetRed();
            G = (uint)m_background.GetGreen();
            B = (uint)m_background.GetBlue();
            // The three ints hold the 24-bit pattern for four pixels: on a little-endian machine
            // their bytes lay down B,G,R,B then G,R,B,G then R,B,G,R, which is four B,G,R triples
            // back to back.
            RGB101010 = (int)((((B << 8) | R) << 8 | G) << 8 | B);
            BGR888 = (int)((((G << 8) | B) << 8 | R) << 8 | G);
            GBR888 = (int)((((R << 8) | G) << 8 | B) << 8 | R);
            // Keeps the top five bits of each channel, with red in bits 10-14, green in bits 5-9
            // and blue in bits 0-4; white (255,255,255) gives 0x7FFF.
            RGB565 = (ushort)((R << 7) & 0x7C00 | (G << 2) & 0x3E0 | (B >> 3) & 0x1F);
            // The 16-bit value is repeated in both halves, so one int store fills two pixels.
            D6 = (int)(((uint)RGB565 << 16) | (uint)RGB565);

            switch (nDepth)
            {
                case 16:
                    /* two 16-bit pixels in each int */
                    nLines = (int)(((int)m_width_bytes * ((l != null) ? *(int*)(l + 8) : 0)) / 4);	// number of ints in the image

                    // Example: 640 bytes per row and 480 rows give 307200 bytes, so 76800 int
                    // stores.
                    if (0 < nLines)
                    {
                        for (uint w = (uint)(nLines); w > 0; --w)
                        {
                            *image = D6;
                            ++image;
                        }
                    }
                    break;
                case 24:
                    /* four 24-bit pixels in each group of three ints */
                    nLines = (int)(((int)m_width_bytes * ((l != null) ? *(int*)(l + 8) : 0)) / 12);	// number of int groups in the image

                    // The count is in twelve-byte groups, so any remainder under twelve bytes at
                    // the end of the image is left untouched.
                    if (0 < nLines)
                    {
                        for (uint w = (uint)(nLines); w > 0; --w)
                        {
                            *image = RGB101010;
                            ++image;

                            *image = BGR888;
                            ++image;

                            *image = GBR888;
                            ++image;
                        }
                    }
                    break;
                default:
                    /* any other depth is filled with all bits set */
                    nLines = (int)(((int)m_width_bytes * ((l != null) ? *(int*)(l + 8) : 0)) / 4);	// number of ints in the image

                    if (0 < nLines)
                    {
                        for (uint w = (uint)(nLines); w > 0; --w)
                        {
                            *image = unchecked((int)0xFFFFFFFF);       /* all colors at max */
                            ++image;
                        }
                    }
                    break;
            }
        }

        /* Get functions    */

        public unsafe int GetWidth()
        {
            if (m_pDIB != null)
            {
                // biWidth sits at offset 4 of the header.
                return *(int*)(m_pDIB + 4);
            }

            return 0;
        }

        public unsafe int GetHeight()
        {
            if (m_pDIB != null)
            {
                // biHeight sits at offset 8 of the header.
                return *(int*)(m_pDIB + 8);
            }

            return 0;
        }

        public int GetWidthBytes()
        {
            return m_width_bytes;
        }

        public void SetBackground(gtBrush v)
        {
            // A null brush is ignored and the current one is kept.
            if (v != null)
            {
                // Taking the new reference before releasing the old one keeps a brush alive when
                // the same brush is passed again.
                v.AddReference();

                if (m_background != null && Environment.HasShutdownStarted == false) if (m_background.ReleaseObject() == 0) m_background.DestroyBrush();
                m_background = null;

                m_background = v;
            }
        }

        public gtBrush GetBackground()
        {
            // The returned brush carries an added reference that the caller must release.
            if (m_background != null)
                m_background.AddReference();
            return m_background;
        }

        public unsafe void* GetDIB()
        {
            return m_pDIB;
        }

        public unsafe BITMAPINFO* GetBitmapInfo()
        {
            return (BITMAPINFO*)(m_pDIB);
        }

        public unsafe byte* GetImage()
        {
            sbyte* p = m_pDIB;
            if (p != null)
            {
                sbyte* p2 = p;
                // The palette takes four bytes per entry, and pixels start after the header (its
                // size is the first int) and the palette.
                int psize = *(int*)(p + 32) << 2;
                return (byte*)(*(int*)p2 + p + psize);
            }
            return (byte*)(null);
        }

        public unsafe int GetPaletteSize()
        {
            return (m_pDIB != null) ? (*(int*)(m_pDIB + 32) << 2) : 0;
        }

        public unsafe int GetImageSize()
        {
            return m_pDIB != null ? *(int*)(m_pDIB + 20) : 0;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public unsafe bool IsInside(int x, int y)
        {

            BITMAPINFOHEADER* p = (BITMAPINFOHEADER*)(m_pDIB);
            // Checks 0 <= x < width and 0 <= y < height against the header; it returns false when
            // no block is attached.
            return p != null && (0 <= y) && (y < *(int*)((byte*)p + 8)) && (0 <= x) && (x < *(int*)((byte*)p + 4));
        }

        /*
            SetPalette must operate on bgr images.  It 
            copies the (r,g,b) palette color structure 
            into the (b,g,r,x) BITMAPINFOHEADER structure
        */
        public unsafe void SetPalette(
        rgb_color* rgb,
        int nColors)
        {

            if (rgb != null)
            {
                RGBQUAD* palette;	// dst for palette
                rgb_color* rgb_pal = rgb;

                int nColorsUsed;	// number copied
                int nSize;        // Size of palette
                BITMAPINFO* pInfo;

                if (m_pDIB != null)
                {
                    pInfo = (BITMAPINFO*)(m_pDIB);
                    palette = (RGBQUAD*)((byte*)pInfo + 40);

                    nSize = *(int*)((sbyte*)pInfo + 32);

                    // Copies the smaller of nColors and the header's palette entry count, so
                    // either a short array or a small palette limits the copy.
                    if (nColors < nSize)
                        nColorsUsed = nColors;
                    else
                        nColorsUsed = nSize;
                    if (0 < nColorsUsed)
                    {
                        // Both pointers are shifted into the middle of their entries, so the loop
                        // body can reach bytes on either side with small offsets.
                        rgb_pal = (rgb_color*)((byte*)(rgb) + 2);
                        palette = (RGBQUAD*)((byte*)(palette) + 1);

                        // For each entry, source byte 0 goes to RGBQUAD byte 2 (red), byte 1 to
                        // byte 1 (green), byte 2 to byte 0 (blue), and byte 3 is zeroed; then each
                        // pointer advances one entry.
                        for (int i = nColorsUsed; i > 0; i--, rgb_pal++, palette++)
                        {
                            *(byte*)((byte*)(palette) + 1) = *(byte*)((byte*)(rgb_pal) - 2);
                            *(byte*)(palette) = *(byte*)((byte*)(rgb_pal) - 1);
                            *(byte*)((byte*)(palette) - 1) = *(byte*)rgb_pal;
                            *(sbyte*)((byte*)(palette) + 2) = 0;
                        }
                    }
                }
            }
        }

        public void DestroyBitmap()
        {
            // Suppressing first stops the garbage collector from running Finalize a second time
            // after this direct call.
            GC.SuppressFinalize(this);
            this.Finalize();
        }
    }
}
