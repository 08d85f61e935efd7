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
        private AudioSubTypeEnum audiosubtype;
        private int audiosamplesize;
        private bool audiostatus;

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

            AudioSubTypeEnum tempaudiosubtype = (AudioSubTypeEnum)sampledata[2];
            Int16 audiotag = BitConverter.ToInt16(sampledata, 26);
            Int64 frametimemsec = BitConverter.ToInt64(sampledata, 6);

            //Process start flag
            bool processstart = false;

            if (tempaudiosubtype != audiosubtype)
            {
                processstart = true;
            }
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
            coreplayer.RenderMPEGAudioSample(audiotag, sampledata, samplesize - cSample.HEADERSIZE, cSample.HEADERSIZE, frametimemsec, 0, 1);

            //Prevent sample from being pin out by GC
            GC.KeepAlive(sampledata);
            return decodedsounddata;
        }

        private void opencore()
        {
            int soundmode;

            switch (audiosubtype)
            {
                case AudioSubTypeEnum.MPEG1AudioPayload:
                    soundmode = 495;
                    break;
                case AudioSubTypeEnum.LPCMAudioPayload:
                    soundmode = 496;
                    break;
                case AudioSubTypeEnum.AC3AudioPayload:
                    soundmode = 751;
                    break;
                case AudioSubTypeEnum.AC3AudioSyncFrame:
                    soundmode = 1007;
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
                    soundmode = 255;
                    break;
                case AudioSubTypeEnum.LATMAACAudioPayload:
                    soundmode = 10005;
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

            //Header size
            int headersize;
            if (soundmode != 255)
            {
                headersize = audiosamplesize - cSample.HEADERSIZE;
            }
            else  // isADTS
            {
                headersize = 0;
            }

            //Open
            int audiostatus;
            audiostatus = coreplayer.Open(soundmode, (int)audiosubtype, headersize, 1);

            //Decision of open result
            this.audiostatus = (audiostatus == 0);
        }

        private void closecore()
        {
            coreplayer.Close();
            audiosubtype = 0;
            audiosamplesize = 0;
            audiostatus = false;
        }

        private void ondecodedhandler(Int64 rawdata, int rawdatasize)
        {
            if (rawdatasize == 0)
            {
                return;
            }

            IntPtr pCMediaSample;

            pCMediaSample = new IntPtr(rawdata);

            decodedsounddata = new byte[rawdatasize];

            Marshal.Copy(pCMediaSample, decodedsounddata, 0, rawdatasize);
        }
    }
}
