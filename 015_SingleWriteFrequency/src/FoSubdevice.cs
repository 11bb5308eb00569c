namespace Single_Write_Frequency
{
    /// <summary>
    /// One FO subdevice found at startup, with the indexes, channel count and capabilities used by
    /// the config, write, read and reset handlers.
    /// </summary>
    class FoSubdevice
    {
        public string deviceName;
        public int deviceIndex;
        public int subdevIndex;
        public int numOfChannels;
        public int subdeviceCaps;

        public FoSubdevice(string deviceName, int deviceIndex, int subdevIndex, int numOfChannels, int subdeviceCaps)
        {
            this.deviceName = deviceName;
            this.deviceIndex = deviceIndex;
            this.subdevIndex = subdevIndex;
            this.numOfChannels = numOfChannels;
            this.subdeviceCaps = subdeviceCaps;
        }
    }
}
