/*
 * Decodes compressed audio samples into raw sound bytes through a native player object.
 * DecodeAudioSample reads the subtype, flags and timestamp from each sample's header. It reopens
 * the player through closecore and opencore when the subtype changes, or when the sample size
 * changes outside the AAC2 subtype range, and then renders the payload. The player reports output
 * through OnDecoded, whose handler fills decodedsounddata, the field DecodeAudioSample clears
 * before rendering and returns afterwards.
 */
using solrenoron;
using syvaro;
using System;
using System.Linq;
using System.Runtime.InteropServices;

namespace atsdecode
{
    public class cDSOUNDDecoder
    {
        private CmpegplayerClass coreplayer;
        /// <summary>
        /// Subtype and sample size the player is currently opened for, compared with each incoming
        /// sample to decide whether to reopen; closecore resets both to zero.
        /// </summary>
        private AudioSubTypeEnum audiosubtype;
        private int audiosamplesize;
        /// <summary>
        /// True only when the last coreplayer.Open returned 0; while false, every sample is
        /// answered with null.
        /// </summary>
        private bool audiostatus;

        /// <summary>
        /// Kept in a field so Close can remove the same delegate instance the constructor attached.
        /// </summary>
        private _ImpegplayerEvents_OnDecodedEventHandler ondecodedeventhandler;
        private byte[] decodedsounddata;

        public cDSOUNDDecoder()
        {
            coreplayer = new CmpegplayerClass();
            ondecodedeventhandler = new _ImpegplayerEvents_OnDecodedEventHandler(ondecodedhandler);
            coreplayer.OnDecoded += ondecodedeventhandler;
        }

        public void Close()
        {
            coreplayer.OnDecoded -= ondecodedeventhandler;

            closecore();
        }

        public byte[] DecodeAudioSample(byte[] sampledata, int samplesize)
        {
            //The sample must hold the 28 byte header and lie within the buffer
            if (sampledata == null || samplesize < cSample.HEADERSIZE || samplesize > sampledata.Length)
            {
                return null;
            }

            // Header fields: subtype byte at offset 2, 64-bit timestamp at offset 6 and 16-bit
            // flags at offset 26, read in the machine byte order of BitConverter.
            AudioSubTypeEnum tempaudiosubtype = (AudioSubTypeEnum)sampledata[2];
            Int16 sampleflags = BitConverter.ToInt16(sampledata, 26);
            Int64 absolutetimestamp = BitConverter.ToInt64(sampledata, 6);

            //Process start flag
            bool processstart = false;

            if (tempaudiosubtype != audiosubtype)
            {
                processstart = true;
            }
            // AAC2 subtypes are opened with a data size of 0, so their frames may vary in length
            // without a reopen; for other subtypes opencore passed the old payload length, so a
            // change such as 400 then 420 bytes forces a reopen.
            if (samplesize != audiosamplesize)//for ADTS
            {
                if (!((int)tempaudiosubtype >= (int)AudioSubTypeEnum.AAC2AudioPayload & (int)tempaudiosubtype <= (int)AudioSubTypeEnum.AAC2AudioPayload_pc_m_rf))
                {
                    processstart = true;
                }
            }

            //SUBTYPE or audiotype has changed
            if (processstart)
            {
                closecore();

                // Stored before opencore, which reads them; if opencore rejects the subtype they
                // stay stored, so later samples of that subtype skip the reopen and keep returning
                // null through audiostatus.
                audiosubtype = tempaudiosubtype;
                audiosamplesize = samplesize;

                opencore();
            }


            //Go out when already initialized incorrectly
            if (audiostatus == false)
            {
                return null;
            }

            //Initialize the buffer value to be acquired by the event later
            decodedsounddata = null;

            //Sound output
            coreplayer.RenderMPEGAudioSample(sampleflags, sampledata, samplesize - cSample.HEADERSIZE, cSample.HEADERSIZE, absolutetimestamp, 0, 1);

            //Prevent sample from being pin out by GC
            GC.KeepAlive(sampledata);
            // Whatever ondecodedhandler stored during the render call, or null if it reported no
            // data.
            return decodedsounddata;
        }

        /// <summary>
        /// Maps audiosubtype to a format tag for coreplayer.Open; subtypes without a tag return
        /// early, leaving audiostatus false from the preceding closecore.
        /// </summary>
        private void opencore()
        {
            int formattag;

            switch (audiosubtype)
            {
                case AudioSubTypeEnum.MPEG1AudioPayload:
                    formattag = 495;
                    break;
                case AudioSubTypeEnum.LPCMAudioPayload:
                    formattag = 496;
                    break;
                case AudioSubTypeEnum.AC3AudioPayload:
                    formattag = 751;
                    break;
                case AudioSubTypeEnum.AC3AudioSyncFrame:
                    formattag = 1007;
                    break;
                case AudioSubTypeEnum.AAC2AudioPayload://ADTS

                case AudioSubTypeEnum.AAC2AudioPayload_dc_s_a1:
                case AudioSubTypeEnum.AAC2AudioPayload_dc_s_a2:
                case AudioSubTypeEnum.AAC2AudioPayload_dc_s_a3:
                case AudioSubTypeEnum.AAC2AudioPayload_dc_s_rf:

                case AudioSubTypeEnum.AAC2AudioPayload_dc_m_a1:
                case AudioSubTypeEnum.AAC2AudioPayload_dc_m_a2:
                case AudioSubTypeEnum.AAC2AudioPayload_dc_m_a3:
                case AudioSubTypeEnum.AAC2AudioPayload_dc_m_rf:

                case AudioSubTypeEnum.AAC2AudioPayload_pc_s_a1:
                case AudioSubTypeEnum.AAC2AudioPayload_pc_s_a2:
                case AudioSubTypeEnum.AAC2AudioPayload_pc_s_a3:
                case AudioSubTypeEnum.AAC2AudioPayload_pc_s_rf:

                case AudioSubTypeEnum.AAC2AudioPayload_pc_m_a1:
                case AudioSubTypeEnum.AAC2AudioPayload_pc_m_a2:
                case AudioSubTypeEnum.AAC2AudioPayload_pc_m_a3:
                case AudioSubTypeEnum.AAC2AudioPayload_pc_m_rf:
                    formattag = 255;
                    break;
                case AudioSubTypeEnum.LATMAACAudioPayload:
                    formattag = 10005;
                    break;
                case AudioSubTypeEnum.MPEG1AudioPesPayload:
                case AudioSubTypeEnum.MPEG1AudioOutputPesPayload:
                case AudioSubTypeEnum.MPEG1AudioRawPayload:
                case AudioSubTypeEnum.MPEG1AudioHeaderLessPayload:
                case AudioSubTypeEnum.AC3AudioRawPayload:
                case AudioSubTypeEnum.UnknownPayload01:
                case AudioSubTypeEnum.UnknownPayload02:
                case AudioSubTypeEnum.MPEG4AudioPacket:
                default:
                    return;
            }

            //Data size
            int datasize;
            if (formattag != 255)
            {
                datasize = audiosamplesize - cSample.HEADERSIZE;
            }
            else  // isADTS
            {
                datasize = 0;
            }

            //Open
            int openresult;
            openresult = coreplayer.Open(formattag, (int)audiosubtype, datasize, 1);

            //Decision of open result
            this.audiostatus = (openresult == 0);
        }

        /// <summary>
        /// Closes the player and clears the opened state; runs before every reopen and from Close.
        /// </summary>
        private void closecore()
        {
            coreplayer.Close();
            audiosubtype = 0;
            audiosamplesize = 0;
            audiostatus = false;
        }

        /// <summary>
        /// rawdata is a native address passed as a 64-bit integer; the bytes are copied into a new
        /// managed array that DecodeAudioSample returns, and a zero size leaves decodedsounddata
        /// null.
        /// </summary>
        private void ondecodedhandler(Int64 rawdata, int rawdatasize)
        {
            if (rawdatasize == 0)
            {
                return;
            }

            IntPtr prawdata;

            prawdata = new IntPtr(rawdata);

            decodedsounddata = new byte[rawdatasize];

            Marshal.Copy(prawdata, decodedsounddata, 0, rawdatasize);
        }
    }
}
