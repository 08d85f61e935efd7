/*
 * Decodes MJPEG samples into complete BMP file images through a native viewer object.
 * DecodeMJPEGSample clears decodedbitmap, renders the payload, and returns what the OnDecoded
 * handler built in the meantime, so the result is null when no frame was reported or rendering
 * threw.
 */
using solrenoron;
using atsview2;
using System;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;

namespace atsdecode
{
    public class cMJPEGDecoder
    {
        private Cviewer coreviewer;

        private _IviewerEvents_OnDecodedEventHandler ondecodedeventhandler;
        private byte[] decodedbitmap;

        public cMJPEGDecoder()
        {
            coreviewer = new CviewerClass();
            ondecodedeventhandler = new _IviewerEvents_OnDecodedEventHandler(ondecodedhandler);
            coreviewer.OnDecoded += ondecodedeventhandler;
        }

        //For Close
        public void Close()
        {
            coreviewer.OnDecoded -= ondecodedeventhandler;

            coreviewer.Close();
        }

        /// <summary>
        /// headeroffset is where the payload starts in sampledata; samplesize - headeroffset bytes
        /// are rendered, and width and height are passed to the viewer by reference.
        /// </summary>
        public byte[] DecodeMJPEGSample(int headeroffset, byte[] sampledata, int samplesize, ref int width, ref int height)
        {
            //Initialize the buffer value to be acquired by the event later
            decodedbitmap = null;

            //Avoid error handling when viewing during unplug...
            try
            {
                coreviewer.RenderMJPEGSample(sampledata, samplesize - headeroffset, headeroffset, 0, ref width, ref height);
            }
            catch (Exception )
            {
                //Reset if an exception occurs
                coreviewer.Restore();
            }


            //Prevent sample from being pin out by GC
            GC.KeepAlive(sampledata);
            return decodedbitmap;
        }

           /// <summary>
           /// Builds a BMP file: the 14-byte file header, then the 40-byte info header copied from
           /// bitmapinfo, then the pixel data; for 1000 data bytes the file is 1054 bytes with
           /// pixels at offset 54.
           /// </summary>
           private void ondecodedhandler(Int64 bitmapinfo, Int64 bitmapdata, int bitmapdatalength)
        {
            if (bitmapdatalength == 0)
            {
                return;
            }

            IntPtr pbitmapinfo = new IntPtr(bitmapinfo);
            IntPtr pbitmapdata = new IntPtr(bitmapdata);

            //Header information creation
            int filelength = cShared.BITMAPFILEHEADERSIZE + cShared.BITMAPINFOHEADERSIZE + bitmapdatalength;
            int dataoffset = cShared.BITMAPFILEHEADERSIZE + cShared.BITMAPINFOHEADERSIZE;

            decodedbitmap = new byte[filelength];

            // The 'B' 'M' signature; bytes 6 to 9 are the reserved fields, and the file size and
            // data offset follow in machine byte order.
            decodedbitmap[0] = 66;
            decodedbitmap[1] = 77;
            decodedbitmap[6] = 0;
            decodedbitmap[7] = 0;
            decodedbitmap[8] = 0;
            decodedbitmap[9] = 0;

            Buffer.BlockCopy(BitConverter.GetBytes(filelength), 0, decodedbitmap, 2, 4);
            Buffer.BlockCopy(BitConverter.GetBytes(dataoffset), 0, decodedbitmap, 10, 4);

            //Information from event arguments
            Marshal.Copy(pbitmapinfo, decodedbitmap, cShared.BITMAPFILEHEADERSIZE, cShared.BITMAPINFOHEADERSIZE);
            Marshal.Copy(pbitmapdata, decodedbitmap, dataoffset, bitmapdatalength);
        }
    }
}
