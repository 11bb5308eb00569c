/*
 * Defines one shared integer constant, -1, in a static class.
 */
namespace Single_Write_Frequency
{
    static class Constants
    {
        public const int ME_IDS_NOTOPENED = -1;
    }
}
