namespace atsdecode
{
    public static class cShared
    {
        //Size of MediaType which is largest at present
        public const int MAXMEDIATYPELENGTH = 4096;

        //Size of Bitmap Header
        public const int BITMAPFILEHEADERSIZE = 14;
        public const int BITMAPINFOHEADERSIZE = 40;    //Except option
    }

}
