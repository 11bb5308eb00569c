using System;

namespace Single_Write_Frequency
{
    static class Constants
    {
        /// <summary>
        /// Sentinel -1 marks a device connection that has not been opened.
        /// </summary>
        public const Int32 ME_IDS_NOTOPENED = -1;
    }
}
