// Stand-in for the ME-iDS driver (see README): the codes of the simulated driver. Codes that the
// programs pass literally keep those values; the others are this stand-in's own choice.
namespace meIDS_TypeDef
{
   public static class meDefines
   {
      public const int ME_PLUGGED_IN = 0x1B0001;
      public const int ME_PLUGGED_OUT = 0x1B0002;

      public const int ME_TYPE_AO = 0x180001, ME_TYPE_AI = 0x180002, ME_TYPE_DIO = 0x180003, ME_TYPE_DO = 0x180004,
                       ME_TYPE_DI = 0x180005, ME_TYPE_CTR = 0x180006, ME_TYPE_EXT_IRQ = 0x180007, ME_TYPE_FIO = 0x180008,
                       ME_TYPE_FO = 0x180009, ME_TYPE_FI = 0x18000A, ME_TYPE_FPGA = 0x18000B;
      public const int ME_SUBTYPE_ANY = 0x190001, ME_SUBTYPE_STREAMING = 0x190002, ME_SUBTYPE_CTR_8254 = 0x190003,
                       ME_SUBTYPE_SINGLE = 0x190004;

      public const int ME_UNIT_VOLT = 0x170001, ME_UNIT_AMPERE = 0x170002, ME_UNIT_ANY = 0x170003;
      public const int ME_DIR_INPUT = 0xF0001, ME_DIR_OUTPUT = 0xF0002, ME_DIR_READ_CONFIG = 0xF0003;

      public const int ME_REF_CTR_PREVIOUS = 0x40001, ME_REF_CTR_INTERNAL_1MHZ = 0x40002,
                       ME_REF_CTR_INTERNAL_10MHZ = 0x40003, ME_REF_CTR_EXTERNAL = 0x40004;
      // The six 8254 counter modes, mode 0 to mode 5.
      public const int ME_SINGLE_CONFIG_CTR_8254_MODE_0 = 0xE0001;

      public const int ME_SINGLE_CONFIG_DIO_INPUT = 0xD0001, ME_SINGLE_CONFIG_DIO_OUTPUT = 0xD0002;
      public const int ME_SINGLE_CONFIG_FI = 0x1E0001;
      public const int ME_SINGLE_CONFIG_FO_PORT_NOUSE = 0x1F0001, ME_SINGLE_CONFIG_FO_PORT_SINK = 0x1F0002,
                       ME_SINGLE_CONFIG_FO_PORT_SOURCE = 0x1F0003;
      public const int ME_FO_OUTPUT_CONFIG_IMMEDIATE = 0x1D0001, ME_FO_OUTPUT_CONFIG_SYNCHRONOUS = 0x1D0002;

      // Width flags of digital single I/O; no width flag means the whole port.
      public const int ME_IO_SINGLE_TYPE_DIO_BIT = 0x1, ME_IO_SINGLE_TYPE_DIO_BYTE = 0x2,
                       ME_IO_SINGLE_TYPE_DIO_WORD = 0x4, ME_IO_SINGLE_TYPE_DIO_DWORD = 0x8;
      public const int ME_IO_SINGLE_SYNCHRONOUS_OUTPUT = 0x10, ME_IO_SINGLE_CLOCKSOURCE_USE_MECLOCK = 0x20,
                       ME_IO_SINGLE_TICKSTYPE_HARDWARE = 0x40, ME_IO_SINGLE_SYNC_STARTLEVEL_LOW = 0x80,
                       ME_IO_SINGLE_SYNC_STARTTYPE_SOFT = 0x100, ME_IO_SINGLE_SYNC_STARTTYPE_PERIOD_TOTAL = 0x400,
                       ME_IO_SINGLE_SYNC_STARTTYPE_PERIOD_UP = 0xA00;

      public const int ME_TIMER_ACQ_START = 0xA0001, ME_TIMER_SCAN_START = 0xA0002, ME_TIMER_CONV_START = 0xA0003,
                       ME_TIMER_FIO_TOTAL = 0xA0004, ME_TIMER_FIO_FIRST_PHASE = 0xA0005;
      public const int ME_TRIG_CHAN_DEFAULT = 0x70001;
      public const int ME_TRIG_TYPE_SOFTWARE = 0x80001, ME_TRIG_TYPE_TIMER = 0x80009, ME_TRIG_TYPE_FOLLOW = 0x8000B;
      public const int ME_IRQ_EDGE_RISING = 0xC0001, ME_IRQ_EDGE_FALLING = 0xC0002, ME_IRQ_EDGE_ANY = 0xC0003;
      public const int ME_READ_MODE_BLOCKING = 0x100001;
      public const int ME_WRITE_MODE_NEXT = 0x110001, ME_WRITE_MODE_FIRST = 0x110003;
      public const int ME_CAP_CTR_WIDTH = 0x200000;

      // Capabilities: counters take the clocks of these bits, the external interrupt these edges.
      public const int ME_CAPS_CTR_CLK_PREVIOUS = 0x1, ME_CAPS_CTR_CLK_1MHZ = 0x2, ME_CAPS_CTR_CLK_10MHZ = 0x4,
                       ME_CAPS_CTR_CLK_EXTERNAL = 0x8;
      public const int ME_CAPS_EXT_IRQ_RISING = 0x1, ME_CAPS_EXT_IRQ_FALLING = 0x2, ME_CAPS_EXT_IRQ_ANY = 0x4;
      public const int ME_CAPS_SUBDEVICE_HAS_CONFIGURABLE_PORTS = 0x10;

      public const int ME_ERRNO_SUCCESS = 0, ME_ERRNO_NOT_OPEN = 1, ME_ERRNO_INVALID_DEVICE = 2,
                       ME_ERRNO_INVALID_SUBDEVICE = 3, ME_ERRNO_INVALID_CHANNEL = 4, ME_ERRNO_INVALID_RANGE = 5,
                       ME_ERRNO_INVALID_PARAMETER = 6, ME_ERRNO_NOTFOUND = 7, ME_ERRNO_VALUE_OUT_OF_RANGE = 8,
                       ME_ERRNO_NOT_CONFIGURED = 9, ME_ERRNO_NOT_RUNNING = 10, ME_ERRNO_NOT_SUPPORTED = 11,
                       ME_ERRNO_INVALID_PROPERTY = 12, ME_ERRNO_BUFFER_TOO_SMALL = 13;

      public static readonly string[] ErrorMessages =
      {
         "Success", "The driver is not open", "Invalid device index", "Invalid subdevice index",
         "Invalid channel number", "Invalid range", "Invalid parameter or code", "No matching subdevice found",
         "Value out of range", "The subdevice is not configured for this operation", "The subdevice is not running",
         "Operation not supported by this subdevice", "No such property", "The buffer is too small"
      };

      // One base clock for every timer of the simulated boards.
      public const double ME_BASE_CLOCK = 33e6;
   }
}
