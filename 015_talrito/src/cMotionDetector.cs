/*
 * Converts 24- or 32-bit bottom-up or top-down DIB frames into a grid of 8x8 block averages, then
 * compares that grid against a background grid. All setters, the two ProcessFrame overloads and
 * GetMotionBitmap share one AutoResetEvent used as a lock, so configuration changes never
 * interleave with a frame. The header-parsing ProcessFrame forwards to the explicit-layout
 * overload. That overload validates the sizes and rebuilds the buffers through resetdetector when
 * the frame size or orientation changes. It then runs the grayscale, pixellate, background and
 * adaptation steps in that order before handing off to applycorefilters. GetMotionBitmap renders
 * resultmotionintensitybuffer as a 24-bit bitmap using convertvalue.
 */
using System;
using System.Threading;
using System.Drawing;
using System.Diagnostics;
using System.IO;


namespace talrito
{
    public partial class cMotionDetector
    {
        // processing constants

        private const int BLOCKSIZE = 8;	// motion detection operates on 8x8 pixel blocks
        private const int DIBALIGN = 3;		// make sure that each RGB scanline is aligned on 32-bit boundary
        private const int MASKSIZE = 150;	// size of mask in bytes


        // protected by updatehandle

        private int motionsensitivity;
        private int motionsize;
        private int motionadaptation;
        /// <summary>
        /// Holds 150 bytes, that is 1200 bits for a 40x30 grid of cells read most-significant bit
        /// first by isblockpixelmasked.
        /// </summary>
        private byte[] motionmask;

        
        // only used by Process

        private int motionpixelsensitivity;
        /// <summary>
        /// Set on each frame from the time since the previous frame and clamped to the range
        /// 1..60000 before it is passed on as an int.
        /// </summary>
        private long motionpixeladaptation;
        private int actualvideowidth = 0;
        private int actualvideoheight = 0;
        /// <summary>
        /// The block grid is the video size divided by BLOCKSIZE, rounded up so that partial edge
        /// blocks count, e.g. width 100 gives 13 columns.
        /// </summary>
        private int actualblockwidth;
        private int actualblockheight;
        /// <summary>
        /// These hold the width and height of the partial last block column and row; 0 means the
        /// edge blocks are full.
        /// </summary>
        private int actualblockxmodulus;
        private int actualblockymodulus;
        private int actualorientation;
        private int videobuffersize;
        /// <summary>
        /// Grayscale buffers use one byte per pixel or block, and each row is padded to a multiple
        /// of four bytes like a DIB scanline.
        /// </summary>
        private byte[] videograyscalebuffer;
        private int blockbuffersize;
        private byte[] blockgrayscalebuffer;
        private byte[] blockbackgroundbuffer;
        private byte[] blockbackgroundfractions;
        /// <summary>
        /// Starts at 0, and 0 is treated as "no previous frame", so the first frame sees a zero
        /// interval.
        /// </summary>
        private long lasttimestamp;


        // motion results

        private byte[] resultmotionintensitybuffer;
        private int resultactivepixels;
        private int resultthreshold;
        private int resultvalue;
        private bool resultsalarm;


        // other stuff

        private System.Threading.AutoResetEvent updatehandle = new System.Threading.AutoResetEvent(true);


        /// <summary>
        /// The defaults apply until SetupMotion or SetupMask is called.
        /// </summary>
        public cMotionDetector()
        {
            this.motionsensitivity = 60;
            this.motionsize = 20;
            this.motionadaptation = 30;
            this.motionpixelsensitivity = 36;

            // Setting every byte to 255 sets all 1200 mask bits, so isblockpixelmasked returns
            // true for every block until SetupMask replaces the mask.
            this.motionmask = new byte[MASKSIZE];
            for (int i=0; i<MASKSIZE; i++)
                this.motionmask[i] = 255;
        }

        public void SetupMotion(int sensitivity, int size, int adaptation)
        {
            // The event starts signalled, so WaitOne acts as a lock acquire and Set as a release;
            // each method taking it must call Set exactly once or later callers block forever.
            this.updatehandle.WaitOne();
            this.motionsensitivity = sensitivity;
            this.motionsize = size;
            this.motionadaptation = adaptation;
            this.updatehandle.Set();
        }

        public void SetupMask(byte[] mask)
        {
            // Only the first MASKSIZE bytes of the argument are copied; a shorter array throws,
            // and the finally block still releases the lock.
            this.updatehandle.WaitOne();
            try
            {
            for (int i=0; i<MASKSIZE; i++)
                this.motionmask[i] = mask[i];
            }
            finally
            {
                this.updatehandle.Set();
            }
        }

        public void Reset()
        {
            // Zeroing the stored size makes the next frame with a nonzero size fail the comparison
            // in ProcessFrame, which reallocates the buffers and reseeds the background from that
            // frame.
            this.updatehandle.WaitOne();
            this.actualvideowidth = 0;
            this.actualvideoheight = 0;
            this.updatehandle.Set();
        }

        public void ProcessFrame(byte[] bitmapdata, long relativetimestamp)
        {
            // Reads width, height and bit depth from the BITMAPINFOHEADER that follows the 14-byte
            // file header. Pixel data starts at the file header's offset (byte 10), and right after
            // both headers, at byte 54, where that offset is smaller.
            int width = BitConverter.ToInt32(bitmapdata, 18);
            int height = BitConverter.ToInt32(bitmapdata, 22);
            int depth = BitConverter.ToInt32(bitmapdata, 28);
            int orientation;
            if (height < 0)
            {
                // A negative DIB height means the rows are stored top-down; orientation -1 records
                // that and later flips the mask row mapping and the height written by
                // GetMotionBitmap.
                height = -height;
                orientation = -1;
            }
            else
                orientation = 1;
            // 24 bits per pixel gives 3 channels and 32 gives 4; in the 4-channel case the fourth
            // byte of each pixel is skipped.
            int channels = depth >> 3;
            int offset = BitConverter.ToInt32(bitmapdata, 10);
            if (offset < 54)
                offset = 54;
            this.ProcessFrame(bitmapdata, offset, width, height, orientation, channels, relativetimestamp);
        }

        /// <summary>
        /// Validation runs before the lock is taken, so a bad frame throws without touching the
        /// detector state.
        /// </summary>
        public void ProcessFrame(byte[] bitmapdata, int offset, int width, int height, int orientation, int channels, long relativetimestamp)
        {
            if (bitmapdata == null)
                throw new ArgumentNullException("bitmapdata");
            // At least three channels are required because the grayscale step reads three bytes
            // per pixel.
            if (offset < 0 || width < 0 || height < 0 || channels < 3)
                throw new ArgumentOutOfRangeException("bitmapdata", "Invalid bitmap layout.");
            // The last row needs no padding, so the check accepts buffers that end right after the
            // final pixel.
            if (this.requiredbitmapsize(offset, width, height, channels) > bitmapdata.Length)
                throw new ArgumentException("Bitmap data is too short for the given dimensions.", "bitmapdata");

            // The lock is held across the whole pipeline, so SetupMotion, SetupMask, Reset and
            // GetMotionBitmap wait until the frame is finished.
            this.updatehandle.WaitOne();
            try
            {

            // reset detector algorithm with new video video/mask dimensions if needed

            bool reset = false;
            // A change in width, height or orientation forces new buffers, and the flag then seeds
            // the background from this frame's blocks.
            if (width != this.actualvideowidth || height != this.actualvideoheight || orientation != this.actualorientation)
                reset = this.resetdetector(width, height);

            this.actualorientation = orientation;

            // do some image processing

            this.applygrayscalefilter(bitmapdata, this.videograyscalebuffer, offset, width, height, channels);
            // The pixellate step reads the block edge sizes that resetdetector stored, so it must
            // run after any reset.
            this.applypixellatefilter(this.videograyscalebuffer, this.blockgrayscalebuffer, width, height, this.actualblockwidth, this.actualblockheight);

            // initialize background if needed

            if (reset)
                Buffer.BlockCopy(this.blockgrayscalebuffer, 0, this.blockbackgroundbuffer, 0, this.blockbuffersize);

            // calculate adaptive background update value

            if (this.lasttimestamp == 0)
                this.lasttimestamp = relativetimestamp;

            // The interval is divided by adaptation times 400; with the default 30 the divisor is
            // 12000, so an interval of 120000 gives 10.
            this.motionpixeladaptation = (relativetimestamp - this.lasttimestamp) / (this.motionadaptation * 4 * 100);
            this.lasttimestamp = relativetimestamp;

            // The clamp keeps the value within int range for the cast below and never lets it fall
            // to zero, so a zero interval (for example on the first frame) gives 1.
            if (this.motionpixeladaptation > 60000)
                this.motionpixeladaptation = 60000;
            else if (this.motionpixeladaptation == 0)
                this.motionpixeladaptation = 1;

            // update motion by comparing with background

            this.applycorefilters(this.blockbackgroundbuffer, this.blockgrayscalebuffer,
                                    this.actualblockwidth, this.actualblockheight,
                                    (int)this.motionpixeladaptation, orientation);

            }
            finally
            {
                this.updatehandle.Set();
            }
        }

        /// <summary>
        /// Builds a complete BMP file in memory, with the 14-byte file header, the 40-byte info
        /// header and 24-bit pixels, one pixel per block, and decodes it through a MemoryStream.
        /// </summary>
        public Bitmap GetMotionBitmap(int colors)
        {
            this.updatehandle.WaitOne();
            try
            {
            int offset = 54;
            // Each row holds 3 bytes per block padded to four bytes, e.g. 13 blocks give 39+1=40
            // bytes per row, so 10 rows give 54+400=454 bytes.
            int size = offset + ((this.actualblockwidth * 3) + this.padcount(this.actualblockwidth, 3)) * this.actualblockheight;

            byte[] blockbitmapsdata = new byte[size];

            blockbitmapsdata[0] = (byte)'B';
            blockbitmapsdata[1] = (byte)'M';
            blockbitmapsdata[6] = 0;
            blockbitmapsdata[7] = 0;
            blockbitmapsdata[8] = 0;
            blockbitmapsdata[9] = 0;
            Buffer.BlockCopy(BitConverter.GetBytes(size), 0, blockbitmapsdata, 2, 4);
            Buffer.BlockCopy(BitConverter.GetBytes(offset), 0, blockbitmapsdata, 10, 4);
            Buffer.BlockCopy(BitConverter.GetBytes(40), 0, blockbitmapsdata, 14, 4);
            Buffer.BlockCopy(BitConverter.GetBytes(this.actualblockwidth), 0, blockbitmapsdata, 18, 4);
            // Multiplying by the stored orientation writes a negative height for top-down frames,
            // so the image keeps the same row order as the source frame.
            Buffer.BlockCopy(BitConverter.GetBytes(this.actualorientation * this.actualblockheight), 0, blockbitmapsdata, 22, 4);
            Buffer.BlockCopy(BitConverter.GetBytes((short)1), 0, blockbitmapsdata, 26, 2);
            Buffer.BlockCopy(BitConverter.GetBytes((short)24), 0, blockbitmapsdata, 28, 2);
            Buffer.BlockCopy(BitConverter.GetBytes(0), 0, blockbitmapsdata, 30, 4);
            Buffer.BlockCopy(BitConverter.GetBytes(0), 0, blockbitmapsdata, 34, 4);
            Buffer.BlockCopy(BitConverter.GetBytes(0), 0, blockbitmapsdata, 38, 4);
            Buffer.BlockCopy(BitConverter.GetBytes(0), 0, blockbitmapsdata, 42, 4);
            Buffer.BlockCopy(BitConverter.GetBytes(0), 0, blockbitmapsdata, 46, 4);
            Buffer.BlockCopy(BitConverter.GetBytes(0), 0, blockbitmapsdata, 50, 4);

            int i = 0;
            int j = offset;

            unsafe
            {
                fixed (byte* f = this.resultmotionintensitybuffer, t = blockbitmapsdata)
                {
                    byte red = 0;
                    byte green = 0;
                    byte blue = 0;

                    byte value;

                    for (int y = 0; y < this.actualblockheight; y++)
                    {
                        for (int x = 0; x < this.actualblockwidth; x++)
                        {
                            value = *(f + i);

                            red = 0;
                            green = 0;
                            blue = 0;

                            // The channels are zeroed first because convertvalue leaves them
                            // unchanged for a colors value outside 0..3, which therefore renders
                            // black.
                            this.convertvalue(value, colors, ref red, ref green, ref blue);

                            *(t + j) = blue;
                            *(t + j + 1) = green;
                            *(t + j + 2) = red;

                            i += 1;
                            j += 3;
                        }
                        // The intensity buffer is read with the one-byte padded stride and the
                        // output with the three-byte padded stride, so both indexes stay on row
                        // starts.
                        i += this.padcount(this.actualblockwidth, 1);
                        j += this.padcount(this.actualblockwidth, 3);
                    }
                }
            }

            // The caller owns and must dispose the returned bitmap; the temporary decoded bitmap
            // and the stream are released here.
            MemoryStream ms = new MemoryStream(blockbitmapsdata);
            Bitmap origbitmap = new Bitmap(ms);
            Bitmap newbitmap = (Bitmap)origbitmap.Clone();
            origbitmap.Dispose();
            ms.Close();

            return newbitmap;
            }
            finally
            {
                this.updatehandle.Set();
            }
        }

        /// <summary>
        /// Copies the stored threshold and value into the caller's variables and returns the stored
        /// alarm flag.
        /// </summary>
        public bool GetMotionResults(ref int threshold, ref int value)
        {
            threshold = this.resultthreshold;
            value = this.resultvalue;

            return this.resultsalarm;
        }

        // helper functions for motion detection

        private void convertvalue(byte pixel, int colors, ref byte r, ref byte g, ref byte b)
        {
            int value;
            int red;
            int green;

            // Maps one intensity byte to RGB; case 0 gives gray, case 1 green only, case 2 a
            // conditioned scale and case 3 a rainbow.
            switch (colors)
            {
                    // greyscale colors

                case 0:
                    r = pixel;
                    g = pixel;
                    b = pixel;
                    break;

                    // absolute colors

                case 1:
                    r = 0;
                    g = pixel;
                    b = 0;
                    break;

                    // conditioned colors

                case 2:
                    // The trace runs from gray to white to orange to red: 0 gives (170,170,170),
                    // 85 gives (255,255,255), 170 gives (255,170,0) and 255 gives (255,0,0).
                    value = pixel;
                    if (value > 85)
                        value = 85;

                    red = 0;
                    if (pixel > 85)
                    {
                        red = pixel - 85;
                        if (red > 85)
                            red = 85;
                    }

                    green = 0;
                    if (pixel > 170)
                    {
                        green = pixel - 170;
                    }

                    r = (byte)((uint)170 + (uint)value);
                    g = (byte)((uint)170 + (uint)value - (uint)red - (uint)green * 2);
                    b = (byte)((uint)170 + (uint)value - (uint)red * 3);
                    break;

                    // rainbow colors
                    
                case 3:
                    // Four 64-wide bands sweep blue to cyan to green to yellow to red; for example
                    // 63 gives g=252 with full blue, and 128 gives pure green.
                    if (pixel < 64)
                    {
                        r = 0;
                        g = (byte)((uint)pixel << 2);
                        b = 255;
                    }
                    else if (pixel < 128)
                    {
                        r = 0;
                        g = 255;
                        b = (byte)((uint)255 - (((uint)pixel - 64) << 2));
                    }
                    else if (pixel < 192)
                    {
                        r = (byte)(((uint)pixel - 128) << 2);
                        g = 255;
                        b = 0;
                    }
                    else
                    {
                        r = 255;
                        g = (byte)((uint)255 - (((uint)pixel - 192) << 2));
                        b = 0;
                    }
                    break;
            }
        }

        /// <summary>
        /// Source pixels are in BGR order, so blue gets 0.114 and red 0.2989; because the weights
        /// sum to 0.9999, white truncates to 254.
        /// </summary>
        private unsafe void applygrayscalefilter(byte[] source, byte[] dest, int offset, int width, int height, int channels)
        {
            fixed (byte* f = source, t = dest)
            {
                byte* pf = f + offset;
                byte* pt = t;

                for (int i = 0; i < height; i++)
                {
                    for (int j = 0; j < width; j++)
                    {
                        *pt = (byte)(0.114 * *pf + 0.587 * *(pf + 1) + 0.2989 * *(pf + 2));

                        pf += channels;
                        pt++;
                    }
                    // Both pointers skip the row padding after each scanline, so the source stride
                    // includes DIB padding and the destination stride matches
                    // videograyscalebuffer.
                    pf += this.padcount(width, channels);
                    pt += this.padcount(width, 1);
                }
            }
        }

        /// <summary>
        /// Each output byte is the integer mean of one block, written into a destination padded per
        /// row to four bytes.
        /// </summary>
        private unsafe void applypixellatefilter(byte[] source, byte[] dest, int videowidth, int videoheight, int blockwidth, int blockheight)
        {
            int w;
            int h;
            int xi;
            int yi;
            int xb;
            int yb;
            int n;

            int ti = 0;

            fixed (byte* f = source, t = dest)
            {
                for (yb = 0; yb < blockheight; yb++)
                {
                    for (xb = 0; xb < blockwidth; xb++)
                    {
                        w = BLOCKSIZE;
                        h = BLOCKSIZE;

                        // Edge blocks use the stored remainders, e.g. width 100 makes the last
                        // block column span x 96..99 with w=4.
                        if (xb == (blockwidth - 1))
                            w = (this.actualblockxmodulus == 0 ? BLOCKSIZE : this.actualblockxmodulus);

                        if (yb == (blockheight - 1))
                            h = (this.actualblockymodulus == 0 ? BLOCKSIZE : this.actualblockymodulus);

                        xi = xb * BLOCKSIZE;
                        yi = yb * BLOCKSIZE;

                        n = 0;
                        for (int y = 0; y < h; y++)
                        {
                            // Rows are addressed with the padded stride used when the grayscale
                            // buffer was filled, not with the plain width.
                            int i = (yi + y) * (videowidth + this.padcount(videowidth, 1)) + xi;

                            for (int x = 0; x < w; x++)
                            {
                                n += *(f + i);
                                i += 1;
                            }
                        }
                        // Dividing by the real block area keeps partial edge blocks on the same
                        // 0..255 scale as full blocks.
                        n /= w * h;

                        *(t + ti) = (byte)n;
                        ti += 1;
                    }
                    ti += this.padcount(blockwidth, 1);
                }
            }
        }

        /// <summary>
        /// Reallocates every buffer for the new size; the returned true becomes the caller's reset
        /// flag.
        /// </summary>
        private bool resetdetector(int width, int height)
        {
            // compute size of dest pixel map

            this.actualvideowidth = width;
            this.actualvideoheight = height;

            this.actualblockxmodulus = width % BLOCKSIZE;
            this.actualblockymodulus = height % BLOCKSIZE;

            // Example: 100x75 gives remainders 4 and 3 and a grid of 13x10 blocks.
            this.actualblockwidth = width / BLOCKSIZE + (this.actualblockxmodulus == 0 ? 0 : 1);
            this.actualblockheight = height / BLOCKSIZE + (this.actualblockymodulus == 0 ? 0 : 1);

            // Buffer sizes use the same four-byte row padding that the filters apply when they
            // step through the rows.
            this.videobuffersize = (this.actualvideowidth + this.padcount(this.actualvideowidth, 1)) * this.actualvideoheight;
            this.videograyscalebuffer = new byte[this.videobuffersize];

            this.blockbuffersize = (this.actualblockwidth + this.padcount(this.actualblockwidth, 1)) * this.actualblockheight;
            this.blockgrayscalebuffer = new byte[this.blockbuffersize];
            this.blockbackgroundbuffer = new byte[this.blockbuffersize];
            this.blockbackgroundfractions = new byte[this.blockbuffersize];

            return true;
        }

        /// <summary>
        /// Returns the bytes needed to round a row up to a multiple of four, e.g. width 10 with 3
        /// channels is 30 bytes, which rounds to 32 for a padding of 2.
        /// </summary>
        private int padcount(int width, int channels)
        {
            return (((width * channels) + DIBALIGN) & ~DIBALIGN) - (width * channels);
        }

        /// <summary>
        /// Example: offset 54, width 10, height 5 and 3 channels give a stride of 32 and
        /// 54+32*4+30=212 bytes.
        /// </summary>
        private long requiredbitmapsize(int offset, int width, int height, int channels)
        {
            if (height == 0 || width == 0)
                return offset;
            long stride = ((long)width * channels + DIBALIGN) & ~(long)DIBALIGN;
            return offset + stride * (height - 1) + (long)width * channels;
        }

        /// <summary>
        /// Scales the block position into the 40x30 mask grid and tests the bit for that cell.
        /// </summary>
        private unsafe bool isblockpixelmasked(int row, int column, byte* motionmaskptr, int orientation)
        {
            int my = (row * 30 / this.actualblockheight);
            int mx = (column * 40 / this.actualblockwidth);

            // For orientation 1 (bottom-up rows) the mask row is flipped, so mask row 0
            // corresponds to the top of the image.
            if (orientation == 1)
                my = 29 - my;

            int cell = (my * 40 + mx);

            // Bits are taken most-significant first: row 0, column 0 with orientation 1 gives
            // my=29, cell 1160, byte 145 and shift 7.
            int byteindex = cell / 8;
            int bitshift = 7 - (cell - (byteindex * 8));

            byte b = *(motionmaskptr + byteindex);
            b >>= bitshift;

            return (b & 1) == 1;
        }

        /// <summary>
        /// Converts the share of pixels to a percentage p and returns sqrt(10000-(p-100)^2), a
        /// rising curve from 0 at p=0 through 87 at p=50 to 100 at p=100.
        /// </summary>
        private int getupdatedmotionsize(int pixels, int width, int height)
        {
            double x = (double)(pixels * 100) / (width * height);
            x = 10000 - Math.Pow(x - 100, 2);
            x = Math.Sqrt(x);
            return (int)Math.Round(x);
        }

        /// <summary>
        /// The difference is scaled by sensitivity*2/100 and capped at 255; x=255 gives
        /// (355*255)/255=355, x=0 gives 0, and the exponent 0.5+sensitivity/100 shapes the curve
        /// between them.
        /// </summary>
        private int getupdateddifference(int difference, int sensitivity)
        {
            double exponent = 0.5 + ((double)sensitivity * 1 / 100);
            double x = (double)difference * sensitivity * 2 / 100;

            if (x > 255)
                x = 255;

            x = Math.Pow(Math.Pow(90525, exponent) - Math.Pow(355 * (255 - x), exponent), 1.0 / exponent);
            x /= 255;

            return (int)Math.Round(x);
        }
    }
}
