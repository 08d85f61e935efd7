/*
 * Converts a 24- or 32-bit DIB to a one-byte-per-pixel grayscale array whose rows are padded to
 * four bytes. It reports the width, the signed height and the row stride through ref parameters,
 * and it returns null for any layout it rejects.
 */
using System;


namespace talrito
{
    public static class cVABitmap
    {
        private const int DIBALIGN = 3;
        private const int BITMAPFILEHEADERSIZE = 14;
        private const int BITMAPINFOHEADERSIZE = 40;
        private const int BITMAPHEADERSIZE = 54;

        public static unsafe byte[] ConvertGrayScaleNew(byte[] bitmap, ref int width, ref int height, ref int deststride)
        {
            // Returns null on a short header, a negative width, a depth other than 24 or 32, or
            // pixel data too short for the stated size.
            if (bitmap.Length < BITMAPHEADERSIZE)
                return null;

            // The ref values are assigned before the later checks, so they can change even when
            // the method returns null.
            width = BitConverter.ToInt32(bitmap, 18);
            height = BitConverter.ToInt32(bitmap, 22);
            int depth = BitConverter.ToInt16(bitmap, 28);

            if (width < 0)
                return null;

            if (!(depth == 24 || depth == 32))
                return null;

            int channels = depth >> 3;

            int pixeloffset = BitConverter.ToInt32(bitmap, 10);
            if (pixeloffset < BITMAPHEADERSIZE)
                pixeloffset = BITMAPHEADERSIZE;

            int realheight = Math.Abs(height);

            if (width > 0 && realheight > 0)
            {
                long srcstride = ((long)width * channels + DIBALIGN) & ~(long)DIBALIGN;
                long required = pixeloffset + srcstride * (realheight - 1) + (long)width * channels;
                if (required > bitmap.Length)
                    return null;
            }

            // Example: width 10 gives a stride of 12; a zero width or height yields an empty
            // array.
            deststride = width + padcount(width, 1);

            int si = pixeloffset;
            int ti = 0;

            byte[] dest = new byte[deststride * realheight];

            unsafe
            {
                fixed (byte* f = bitmap, t = dest)
                {
                    // convert actual bitmap

                    for (int i = 0; i < realheight; i++)
                    {
                        // Rows keep the source order, and the same BGR weights as cMotionDetector
                        // are used.
                        for (int j = 0; j < width; j++)
                        {
                            *(t + ti) = (byte)(0.114 * *(f + si) + 0.587 * *(f + si + 1) + 0.2989 * *(f + si + 2));
                            si += channels;
                            ti++;
                        }

                        si += padcount(width, channels);
                        ti += padcount(width, 1);
                    }
                }
            }

            return dest;
        }

        private static int padcount(int width, int channels)
        {
            return (((width * channels) + DIBALIGN) & ~DIBALIGN) - (width * channels);
        }
    }
}
