using solrenoron;
using syvaro;
using System;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;

namespace atsdecode
{
    public class cMPEGDecoder
    {
        private const int RESETINTERVAL = 3600;//3600

        private Cmpegviewer coreviewer;
        private VideoTypeEnum actualmediatypeid;
        private int actualmediatypeseries;
        private int actualmediatypelength;
        private byte[] actualmediatype;
        private int actualconfigheaderlength;
        private byte[] actualconfigheader;
        private int nativewidth;
        private int nativeheight;

        //Internal state: 0 = wait for a key frame, 1 = decoding may continue.
        private int mpegstatusex;
        //MPEGDecoder adds a periodic reset process to solve a problem which appaers in some environments.
        private int resetcounter;

        private _ImpegviewerEvents_OnDecodedEventHandler ondecodedeventhandler;
        private byte[] decodedbitmap;

        //videotype: VideoTypeEnum.MPEG2 (2) or VideoTypeEnum.H264 (3)
        public cMPEGDecoder(int videotype)
        {
            actualmediatypeid = (VideoTypeEnum)videotype;
            coreviewer = new CmpegviewerClass();
            ondecodedeventhandler = new _ImpegviewerEvents_OnDecodedEventHandler(ondecodedhandler);
            coreviewer.OnDecoded += ondecodedeventhandler;
        }

        //Closing process
        public void Close()
        {
            coreviewer.OnDecoded -= ondecodedeventhandler;
            coreviewer.Close();
            resetvariables();
        }

        public byte[] DecodeMPEGSample(int headeroffset, short samplesubtype, short sampleflags, byte[] sampledata,
                                                    int samplesize, int options, ref int width, ref int height)
        {
            //Hold the current decoding position in sampledata
            int currentdatapos = headeroffset;

            //Inspection of processing continuation
            //When mpegstatusex!=1, processing is continued only at Key.
            if (actualmediatypeid == VideoTypeEnum.MPEG2 && mpegstatusex == 0 && samplesubtype != (short)VideoSubTypeEnum.MPEG4INTRAFRAME)
            {
                return null;
            }
            if (actualmediatypeid == VideoTypeEnum.H264 && mpegstatusex == 0 && samplesubtype != (short)VideoSubTypeEnum.H264INTRAFRAMENORMAL)
            {
                return null;
            }

            //Content of the case of the Key
            if ((actualmediatypeid == VideoTypeEnum.MPEG2 & samplesubtype == (short)VideoSubTypeEnum.MPEG4INTRAFRAME) |
                (actualmediatypeid == VideoTypeEnum.H264 & samplesubtype == (short)VideoSubTypeEnum.H264INTRAFRAMENORMAL))
            {
                int mediatypeseries = 0;
                int mediatypelength = 0;
                int configheaderlength = 0;

                int checkmediatypeex = checkmediatype(headeroffset, sampledata, samplesize, ref mediatypeseries, ref mediatypelength, ref configheaderlength);
                //When the format is illegal
                if (checkmediatypeex < 0)
                {
                    mpegstatusex = 0;
                    return null;
                }

                //Stock of the length of MediaType
                currentdatapos = currentdatapos + 4 + mediatypelength + 2 + configheaderlength;

                //Discrimination continuation processing
                mpegstatusex = 1;

                //increment of fixed period reset
                resetcounter++;

                //Matters in which format was changed or period expired
                if (checkmediatypeex > 0 | resetcounter == RESETINTERVAL)
                {
                    //Clear of resetcounter
                    resetcounter = 0;

                    //Close processing
                    coreviewer.Close();
                    //Internal variable clears
                    resetvariables();

                    //Setting for subsequent processing
                    actualmediatypeseries = mediatypeseries;
                    actualmediatypelength = mediatypelength;
                    actualconfigheaderlength = configheaderlength;

                    //Setting for subsequent processing
                    mpegstatusex = 1;

                    //Setting for subsequent processing
                    actualmediatype = new byte[mediatypelength];
                    Buffer.BlockCopy(sampledata, headeroffset + 2 + 2, actualmediatype, 0, mediatypelength);

                    actualconfigheader = new byte[configheaderlength];
                    Buffer.BlockCopy(sampledata, headeroffset + 2 + 2 + mediatypelength + 2, actualconfigheader, 0, configheaderlength);

                    opencore();

                    //Setting for ConfigHeader
                    currentdatapos -= configheaderlength;
                }
            }


            //Initialize the buffer value to be acquired by the event later


            decodedbitmap = null;

            int mpegviewerstatus;

            //Output to Screen
            try
            {
                mpegviewerstatus = coreviewer.RenderMPEGVideoSample(	sampleflags,
                                                                                sampledata, samplesize - currentdatapos,
                                                                                currentdatapos, 0, 0, 1);
            }
            catch (Exception)
            {
                resetdecoder();
                mpegviewerstatus = -1;
            }

            //Prevent sample from being pin out by GC
            GC.KeepAlive(sampledata);
            //Error
            if (mpegviewerstatus < 0)
            {
                mpegstatusex = 0;
            }
            width = nativewidth;
            height = nativeheight;
            return decodedbitmap;
        }

        private void resetdecoder()
        {
            coreviewer.OnDecoded -= ondecodedeventhandler;

            try
            {
                coreviewer.Close();
            }
            catch (Exception)
            {
            }

            resetvariables();

            Marshal.FinalReleaseComObject(coreviewer);

            coreviewer = new CmpegviewerClass();

            coreviewer.OnDecoded += ondecodedeventhandler;
        }

        private void opencore()
        {
            //Variable for converting a MediaType

            byte[] shortmediatype = null; ;
            //Context acquisition parameter
            int shortmediatypelength=0;
            //Image size acquisition parameter
            int nativewidth=0;
            int nativeheight=0;

            int mpegviewerstatus;


            switch (actualmediatypeseries)
            {
                case 1:
                    //Since MediaType may become inaccurate by compression, DeCompressMediaType() is operated.
                    //The output destination is shortmediatype.
                    shortmediatype = cStreamCompress.Decompress(actualmediatype, 0, ref shortmediatypelength);
                    break;
                case 100:

                    //Parse special MediaType data
                    VideoTypeEnum videotype = 0;
                    int videowidth = 0;
                    int videoheight = 0;

                    cCommon.ParseShortMediaTypeData(actualmediatype, ref videotype, ref videowidth, ref videoheight);

                    //Create a long version of mediatype
                    shortmediatypelength = cCommon.CreateLongMediaTypeData(ref shortmediatype, videotype, videowidth, videoheight);
                    break;
            }

            mpegviewerstatus = coreviewer.Open((int)actualmediatypeid, 0, shortmediatype, shortmediatypelength,
                                                       0, 0, ref nativewidth, ref nativeheight);

            GC.KeepAlive(shortmediatype);

            if (mpegviewerstatus < 0)
            {
                return;
            }

            this.nativewidth = nativewidth;
            this.nativeheight = nativeheight;
        }

        //Clear on internal variables separated into functions because it is frequently used with Close ()
        private void resetvariables()
        {
            mpegstatusex = 0;
            actualmediatypelength = 0;
            actualconfigheaderlength = 0;
            nativewidth = 0;
            nativeheight = 0;
        }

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

            decodedbitmap[0] = 66;
            decodedbitmap[1] = 77;
            decodedbitmap[6] = 0;
            decodedbitmap[7] = 0;
            decodedbitmap[8] = 0;
            decodedbitmap[9] = 0;

            Buffer.BlockCopy(BitConverter.GetBytes(filelength), 0, decodedbitmap, 2, 4);
            Buffer.BlockCopy(BitConverter.GetBytes(dataoffset), 0, decodedbitmap, 10, 4);

            //Information Stock from Event Arguments
            Marshal.Copy(pbitmapinfo, decodedbitmap, cShared.BITMAPFILEHEADERSIZE, cShared.BITMAPINFOHEADERSIZE);
            Marshal.Copy(pbitmapdata, decodedbitmap, dataoffset, bitmapdatalength);
        }

        //Checksamplesize is not required because length has already been verified
        private int checkmediatype(int headeroffset, byte[] sampledata, int samplesize,
                                                    ref int mediatypeseries, ref int mediatypelength, ref int configheaderlength)
        {
            mediatypeseries = BitConverter.ToInt16(sampledata, headeroffset);

            if (mediatypeseries != 1 & mediatypeseries != 100)
            {
                //HeaderSeries is incorrect
                return (-1);
            }

            mediatypelength = BitConverter.ToInt16(sampledata, headeroffset + 2);
            if (mediatypelength <= 0 |
                 mediatypelength >= samplesize - cSample.HEADERSIZE - 2 - 2 //Because there is a possibility that maximum exists, a return value is not performed at equal.
                 )
            {
                //MediaType length is incorrect
                return (-1);
            }

            configheaderlength = BitConverter.ToInt16(sampledata, headeroffset + 2 + 2 + mediatypelength);
            if (configheaderlength <= 0 |
                 configheaderlength >= samplesize - cSample.HEADERSIZE - 2 - 2 - mediatypelength //Because there is a possibility that maximum exists, a return value is not performed at equal.
                 )
            {
                //ConfigHeader length is incorrect
                return (-1);
            }

            if (mediatypeseries != actualmediatypeseries)
            {
                return 1;
            }

            if (mediatypelength != actualmediatypelength | configheaderlength != actualconfigheaderlength)
            {
                return 1;
            }

            if (!cCommon.CompareBuffers(actualmediatype, 0, sampledata, headeroffset + 2 + 2, mediatypelength))
            {
                return 1;
            }
            if (!cCommon.CompareBuffers(actualconfigheader, 0, sampledata, headeroffset + 2 + 2 + mediatypelength + 2, configheaderlength))
            {
                return 1;
            }

            return 0;
        }
    }
}
