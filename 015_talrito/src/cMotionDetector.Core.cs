using System;


namespace talrito
{
    public partial class cMotionDetector
    {
        /// <summary>
        /// Compares the current block means with the adaptive background. The background keeps 8
        /// fraction bits per block (blockbackgroundfractions) and moves towards the current value
        /// by adaptation/256 of a grey level per frame. Blocks inside the mask whose updated
        /// difference exceeds motionpixelsensitivity are active. The share of active blocks,
        /// mapped by getupdatedmotionsize, is the motion value; it raises the alarm when it
        /// exceeds motionsize.
        /// </summary>
        private unsafe void applycorefilters(byte[] background, byte[] current, int blockwidth, int blockheight, int adaptation, int orientation)
        {
            if (this.resultmotionintensitybuffer == null || this.resultmotionintensitybuffer.Length != this.blockbuffersize)
                this.resultmotionintensitybuffer = new byte[this.blockbuffersize];

            int active = 0;
            int i = 0;

            fixed (byte* b = background, f = this.blockbackgroundfractions, c = current, r = this.resultmotionintensitybuffer, m = this.motionmask)
            {
                for (int y = 0; y < blockheight; y++)
                {
                    for (int x = 0; x < blockwidth; x++)
                    {
                        int intensity = 0;
                        if (this.isblockpixelmasked(y, x, m, orientation))
                        {
                            intensity = this.getupdateddifference(Math.Abs(*(c + i) - *(b + i)), this.motionsensitivity);
                            if (intensity > 255)
                                intensity = 255;
                            if (intensity > this.motionpixelsensitivity)
                                active++;
                        }
                        *(r + i) = (byte)intensity;

                        // adapt background in 1/256 grey levels
                        int level = (*(b + i) << 8) + *(f + i);
                        int target = *(c + i) << 8;
                        if (level < target)
                            level = Math.Min(target, level + adaptation);
                        else
                            level = Math.Max(target, level - adaptation);
                        *(b + i) = (byte)(level >> 8);
                        *(f + i) = (byte)(level & 255);

                        i++;
                    }
                    i += this.padcount(blockwidth, 1);
                }
            }

            this.resultactivepixels = active;
            this.resultthreshold = this.motionsize;
            this.resultvalue = this.getupdatedmotionsize(active, blockwidth, blockheight);
            this.resultsalarm = this.resultvalue > this.resultthreshold;
        }
    }
}
