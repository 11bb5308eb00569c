// Stand-in for the ME-iDS driver (see README): these machines have no boards and no driver, so this
// library simulates a small system of three boards with the members the example programs call.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Text;
using System.Threading;
using D = meIDS_TypeDef.meDefines;

namespace meIDS_CS
{
   public class meIDS
   {
      public const int ME_ERRNO_SUCCESS = 0;

      public struct meIOSingle_t { public int iDevice, iSubdevice, iChannel, iDir, iValue, iTimeOut, iFlags, iErrno; }
      public struct meIOStreamConfig_t { public int iChannel, iStreamConfig, iRef, iFlags; }
      public struct meIOStreamTrigger_t
      {
         public int iAcqStartTrigType, iAcqStartTrigChan, iAcqStartTicksLow, iAcqStartTicksHigh;
         public int iScanStartTrigType, iScanStartTicksLow, iScanStartTicksHigh;
         public int iConvStartTrigType, iConvStartTicksLow, iConvStartTicksHigh, iFlags;
      }
      public struct meIOStreamStart_t { public int iDevice, iSubdevice, iStartMode, iTimeOut, iFlags, iErrno; }
      public struct meIOStreamStop_t { public int iDevice, iSubdevice, iStopMode, iFlags, iErrno; }

      public delegate int meIOIrqCB_t(int iDevice, int iSubdevice, int iChannel, int iIrqCount, int iValue, IntPtr pContext, int iErrorCode);

      public enum meSubdeviceType_t
      {
         ME_TYPE_INVALID = 0, ME_TYPE_AO = D.ME_TYPE_AO, ME_TYPE_AI = D.ME_TYPE_AI, ME_TYPE_DIO = D.ME_TYPE_DIO,
         ME_TYPE_DO = D.ME_TYPE_DO, ME_TYPE_DI = D.ME_TYPE_DI, ME_TYPE_CTR = D.ME_TYPE_CTR, ME_TYPE_EXT_IRQ = D.ME_TYPE_EXT_IRQ,
         ME_TYPE_FIO = D.ME_TYPE_FIO, ME_TYPE_FO = D.ME_TYPE_FO, ME_TYPE_FI = D.ME_TYPE_FI, ME_TYPE_FPGA = D.ME_TYPE_FPGA
      }
      public enum meSubdeviceSubtype_t { ME_SUBTYPE_ANY = D.ME_SUBTYPE_ANY }
      public enum meIOSingleConfigType
      {
         FO_PORT_NOUSE = D.ME_SINGLE_CONFIG_FO_PORT_NOUSE, FO_PORT_SINK = D.ME_SINGLE_CONFIG_FO_PORT_SINK,
         FO_PORT_SOURCE = D.ME_SINGLE_CONFIG_FO_PORT_SOURCE, FO_OUTPUT_CONFIG_IMMEDIATE = D.ME_FO_OUTPUT_CONFIG_IMMEDIATE,
         FO_OUTPUT_CONFIG_SYNCHRONOUS = D.ME_FO_OUTPUT_CONFIG_SYNCHRONOUS
      }
      public enum meIOSingleDir_t { ME_IO_SINGLE_DIR_WRITE = D.ME_DIR_OUTPUT, ME_IO_SINGLE_DIR_READ_CONFIG = D.ME_DIR_READ_CONFIG }
      public enum meIOSingleFlags_t
      {
         ME_IO_SINGLE_NO_FLAGS = 0, ME_IO_SINGLE_SYNCHRONOUS_OUTPUT = D.ME_IO_SINGLE_SYNCHRONOUS_OUTPUT,
         ME_IO_SINGLE_CLOCKSOURCE_USE_MECLOCK = D.ME_IO_SINGLE_CLOCKSOURCE_USE_MECLOCK,
         ME_IO_SINGLE_TICKSTYPE_HARDWARE = D.ME_IO_SINGLE_TICKSTYPE_HARDWARE,
         ME_IO_SINGLE_SYNC_STARTLEVEL_LOW = D.ME_IO_SINGLE_SYNC_STARTLEVEL_LOW,
         ME_IO_SINGLE_SYNC_STARTTYPE_SOFT = D.ME_IO_SINGLE_SYNC_STARTTYPE_SOFT,
         ME_IO_SINGLE_SYNC_STARTTYPE_PERIOD_TOTAL = D.ME_IO_SINGLE_SYNC_STARTTYPE_PERIOD_TOTAL,
         ME_IO_SINGLE_SYNC_STARTTYPE_PERIOD_UP = D.ME_IO_SINGLE_SYNC_STARTTYPE_PERIOD_UP
      }
      public enum meIOSingleTimerType_t
      {
         ME_IO_SINGLE_TIME_MODE_DETERMINE_TOTAL_TIME = D.ME_TIMER_FIO_TOTAL,
         ME_IO_SINGLE_TIME_MODE_DETERMINE_FIRST_PHASE_TIME = D.ME_TIMER_FIO_FIRST_PHASE
      }
      public enum meCapsSubdevice_t { ME_CAPS_SUBDEVICE_HAS_CONFIGURABLE_PORTS = D.ME_CAPS_SUBDEVICE_HAS_CONFIGURABLE_PORTS }
      public enum meResetModeSubdevice_t { ME_RESET_SUBDEVICE_NO_FLAGS = 0 }

      private const int LIBRARY_VERSION = 0x02000100, MAIN_DRIVER_VERSION = 0x02000101, DEVICE_DRIVER_VERSION = 0x01000203;
      private static readonly string[] TypeNames = { "AO", "AI", "DIO", "DO", "DI", "CTR", "EXT_IRQ", "FIO", "FO", "FI", "FPGA" };

      private class Range { public int Unit = D.ME_UNIT_VOLT, MaxData = 0xFFFF; public double Min, Max; }

      private class Subdevice
      {
         public int Type, Subtype, Channels, Caps;
         public Range[] Ranges;
         // Per channel: output value or total ticks, first-phase ticks, range, mode or port config,
         // clock source or output config.
         public int[] Value, FirstPhase, Config, Ref;
         public uint Port;
         public bool Output, Running, Pwm;
         public double LoadedAt, StartedAt, ScanRate;
         public int[] StreamChannels, StreamRanges;
         public long Delivered;
         public List<int> Queue = new List<int>();
         public meIOIrqCB_t Callback;
         public IntPtr Context;
         public Timer IrqTimer;
         public int IrqEdge, IrqCount, Line;

         public Subdevice(int type, int subtype, int channels, int caps, params Range[] ranges)
         {
            Type = type; Subtype = subtype; Channels = channels; Caps = caps; Ranges = ranges;
            Reset();
         }

         public void Reset()
         {
            StopIrq();
            Value = new int[Channels]; FirstPhase = new int[Channels]; Config = new int[Channels]; Ref = new int[Channels];
            Port = 0; Output = Type == D.ME_TYPE_DO; Running = Pwm = false; StreamChannels = null; LoadedAt = 0; Line = 0;
         }

         public void StopIrq()
         {
            lock (this)
            {
               if (IrqTimer != null) IrqTimer.Dispose();
               IrqTimer = null;
            }
         }
      }

      private class Device
      {
         public string Name, Description;
         public bool Plugged;
         public int Serial;
         public Subdevice[] Subdevices;
      }

      private class Property
      {
         public string Name;
         public int Type, Access, MaxLength;
         public object Value, Min, Max;
         public string[] Selections;
         public List<Property> Children = new List<Property>();

         public Property Add(string name, int type, object value, int access = 0)
         {
            var p = new Property { Name = name, Type = type, Value = value, Access = access };
            Children.Add(p);
            return p;
         }
      }

      private static readonly Stopwatch clock = Stopwatch.StartNew();
      private static double Now { get { return clock.Elapsed.TotalSeconds; } }
      private static bool open;
      private static int errorProcMode;
      private static Property properties;

      private static Range R(double min, double max) { return new Range { Min = min, Max = max }; }
      private static Subdevice S(int type, int channels, int caps = 0, params Range[] ranges)
      {
         return new Subdevice(type, D.ME_SUBTYPE_SINGLE, channels, caps, ranges);
      }
      private static Subdevice Stream(int type, int channels, params Range[] ranges)
      {
         return new Subdevice(type, D.ME_SUBTYPE_STREAMING, channels, 0, ranges);
      }
      private static Subdevice Counter(bool takesPrevious)
      {
         return new Subdevice(D.ME_TYPE_CTR, D.ME_SUBTYPE_CTR_8254, 1, (takesPrevious ? D.ME_CAPS_CTR_CLK_PREVIOUS : 0) |
            D.ME_CAPS_CTR_CLK_1MHZ | D.ME_CAPS_CTR_CLK_10MHZ | D.ME_CAPS_CTR_CLK_EXTERNAL);
      }

      private static readonly Device[] devices =
      {
         new Device { Name = "SimBoard MF-8", Description = "Simulated multi-function board", Plugged = true, Serial = 1001,
            Subdevices = new[] { S(D.ME_TYPE_AO, 4, 0, R(-10, 10), R(0, 10)), Stream(D.ME_TYPE_AO, 2, R(-10, 10), R(0, 10)),
               Stream(D.ME_TYPE_AI, 8, R(-10, 10), R(-2.5, 2.5), R(0, 10), R(0, 2.5)),
               S(D.ME_TYPE_DI, 16), S(D.ME_TYPE_DO, 16), S(D.ME_TYPE_DIO, 32), Counter(false), Counter(true), Counter(true),
               S(D.ME_TYPE_EXT_IRQ, 1, D.ME_CAPS_EXT_IRQ_RISING | D.ME_CAPS_EXT_IRQ_FALLING | D.ME_CAPS_EXT_IRQ_ANY) } },
         new Device { Name = "SimBoard FIO-2", Description = "Simulated frequency and digital I/O board", Plugged = true, Serial = 1002,
            Subdevices = new[] { S(D.ME_TYPE_FI, 2), S(D.ME_TYPE_FO, 2, D.ME_CAPS_SUBDEVICE_HAS_CONFIGURABLE_PORTS),
               S(D.ME_TYPE_DIO, 8), Counter(false), Counter(true), Counter(true) } },
         new Device { Name = "SimBoard MF-8", Description = "Simulated multi-function board (removed)", Plugged = false, Serial = 1003,
            Subdevices = new Subdevice[0] }
      };

      // ----------------------------------------------------------------------------------------
      // Checks and helpers
      // ----------------------------------------------------------------------------------------

      private static int Check(int dev, out Device d)
      {
         d = null;
         if (!open) return D.ME_ERRNO_NOT_OPEN;
         if (dev < 0 || dev >= devices.Length) return D.ME_ERRNO_INVALID_DEVICE;
         d = devices[dev];
         return 0;
      }

      private static int Check(int dev, int sub, out Subdevice s)
      {
         s = null;
         int e = Check(dev, out Device d);
         if (e != 0) return e;
         if (sub < 0 || sub >= d.Subdevices.Length) return D.ME_ERRNO_INVALID_SUBDEVICE;
         s = d.Subdevices[sub];
         return 0;
      }

      private static int Check(int dev, int sub, int channel, out Subdevice s)
      {
         int e = Check(dev, sub, out s);
         return e == 0 && (channel < 0 || channel >= s.Channels) ? D.ME_ERRNO_INVALID_CHANNEL : e;
      }

      private static int Put(string text, StringBuilder buffer, int length)
      {
         if (buffer == null || length <= text.Length) return D.ME_ERRNO_BUFFER_TOO_SMALL;
         buffer.Length = 0;
         buffer.Append(text);
         return 0;
      }

      private static int Result<T>(T value, out T target, int error)
      {
         target = error == 0 ? value : default(T);
         return error;
      }

      // The test signal on analog input channel k: a 1 Hz sine of amplitude k + 1 volt.
      private static double Sine(int channel, double time)
      {
         return (channel + 1) * Math.Sin(2 * Math.PI * time);
      }

      private static int ToDigital(Range r, double physical)
      {
         physical = Math.Max(r.Min, Math.Min(r.Max, physical));
         return (int)Math.Round((physical - r.Min) / (r.Max - r.Min) * r.MaxData, MidpointRounding.AwayFromZero);
      }

      private static int ToTicks(ref double time, out int low, out int high)
      {
         low = high = 0;
         if (!(time >= 0) || time * D.ME_BASE_CLOCK > long.MaxValue / 2) return D.ME_ERRNO_VALUE_OUT_OF_RANGE;
         long ticks = (long)Math.Round(time * D.ME_BASE_CLOCK);
         low = (int)ticks;
         high = (int)(ticks >> 32);
         time = ticks / D.ME_BASE_CLOCK;
         return 0;
      }

      private static long Ticks(int low, int high) { return ((long)high << 32) | (uint)low; }

      // Digital width flags: none is the whole port, else a bit, byte, word or double word.
      private static int Width(int flags, Subdevice s)
      {
         switch (flags & 0xF)
         {
            case 0: return s.Channels;
            case D.ME_IO_SINGLE_TYPE_DIO_BIT: return 1;
            case D.ME_IO_SINGLE_TYPE_DIO_BYTE: return 8;
            case D.ME_IO_SINGLE_TYPE_DIO_WORD: return 16;
            case D.ME_IO_SINGLE_TYPE_DIO_DWORD: return 32;
            default: return -1;
         }
      }

      private static int CounterValue(Subdevice s)
      {
         double frequency = s.Ref[0] == D.ME_REF_CTR_INTERNAL_1MHZ ? 1e6 : s.Ref[0] == D.ME_REF_CTR_INTERNAL_10MHZ ? 1e7 : 0;
         long elapsed = (long)((Now - s.LoadedAt) * frequency);
         int mode = s.Config[0] - D.ME_SINGLE_CONFIG_CTR_8254_MODE_0;
         // Modes 2 and 3 reload the preload at zero; the others run on through 0xFFFF.
         if ((mode == 2 || mode == 3) && s.Value[0] > 0)
            return s.Value[0] - (int)(elapsed % s.Value[0]);
         return (int)(((s.Value[0] - elapsed) % 0x10000 + 0x10000) % 0x10000);
      }

      // ----------------------------------------------------------------------------------------
      // Library
      // ----------------------------------------------------------------------------------------

      public static int meOpen(int iFlags)
      {
         // Opening always succeeds here and iFlags is ignored, while the real library attaches to
         // the installed driver and can return an error code when that fails.
         open = true;
         return 0;
      }

      public static int meClose(int iFlags)
      {
         if (!open) return D.ME_ERRNO_NOT_OPEN;
         foreach (Device d in devices)
            foreach (Subdevice s in d.Subdevices)
            {
               s.StopIrq();
               s.Running = s.Pwm = false;
            }
         open = false;
         return 0;
      }

      public static int meErrorSetDefaultProc(int iSwitch)
      {
         // The mode is only stored and nothing in this stub reads it, so no error ever brings up
         // the console or dialog message that the real library shows when its default error
         // processing is switched on.
         errorProcMode = iSwitch;
         return 0;
      }

      public static int meErrorGetMessage(int iErrorCode, StringBuilder pcErrorMsg, int iCount)
      {
         string text = iErrorCode >= 0 && iErrorCode < D.ErrorMessages.Length ? D.ErrorMessages[iErrorCode] : "Unknown error code " + iErrorCode;
         return Put(text, pcErrorMsg, iCount);
      }

      public static int meQueryVersionLibrary(out int piVersion) { piVersion = LIBRARY_VERSION; return 0; }
      public static int meQueryVersionMainDriver(out int piVersion) { piVersion = MAIN_DRIVER_VERSION; return 0; }

      public static int meQueryNumberDevices(out int piNumber)
      {
         return Result(devices.Length, out piNumber, open ? 0 : D.ME_ERRNO_NOT_OPEN);
      }

      // ----------------------------------------------------------------------------------------
      // Devices and subdevices
      // ----------------------------------------------------------------------------------------

      public static int meQueryInfoDevice(int iDevice, out int piVendorId, out int piDeviceId, out int piSerialNo,
         out int piBusType, out int piBusNo, out int piDevNo, out int piFuncNo, out int piPlugged)
      {
         int e = Check(iDevice, out Device d);
         // The vendor and device ids are fixed made-up values, the bus type is always 1 and the
         // bus, device and function numbers are always 0, whereas the real call reports the ids
         // and bus location of the actual board.
         piVendorId = e == 0 ? 0xFFF0 : 0;
         piDeviceId = e == 0 ? 0x100 + iDevice : 0;
         piSerialNo = e == 0 ? d.Serial : 0;
         piBusType = e == 0 ? 1 : 0;
         piBusNo = piDevNo = piFuncNo = 0;
         piPlugged = e != 0 ? 0 : d.Plugged ? D.ME_PLUGGED_IN : D.ME_PLUGGED_OUT;
         return e;
      }

      public static int meQueryInfoDevice(int iDevice, out int piVendorId, out IntPtr piDeviceId, out int piSerialNo,
         out int piBusType, out int piBusNo, out int piDevNo, out int piFuncNo, out int piPlugged)
      {
         int e = meQueryInfoDevice(iDevice, out piVendorId, out int deviceId, out piSerialNo, out piBusType, out piBusNo,
            out piDevNo, out piFuncNo, out piPlugged);
         piDeviceId = new IntPtr(deviceId);
         return e;
      }

      public static int meQueryNameDevice(int iDevice, StringBuilder pcName, int iCount)
      {
         int e = Check(iDevice, out Device d);
         return e != 0 ? e : Put(d.Name, pcName, iCount);
      }

      public static int meQueryDescriptionDevice(int iDevice, StringBuilder pcDescription, int iCount)
      {
         int e = Check(iDevice, out Device d);
         return e != 0 ? e : Put(d.Description, pcDescription, iCount);
      }

      public static int meQueryNameDeviceDriver(int iDevice, StringBuilder pcName, int iCount)
      {
         int e = Check(iDevice, out Device d);
         return e != 0 ? e : Put("simboard", pcName, iCount);
      }

      public static int meQueryVersionDeviceDriver(int iDevice, out int piVersion)
      {
         return Result(DEVICE_DRIVER_VERSION, out piVersion, Check(iDevice, out Device d));
      }

      public static int meQueryNumberSubdevices(int iDevice, out int piNumber)
      {
         int e = Check(iDevice, out Device d);
         return Result(e == 0 ? d.Subdevices.Length : 0, out piNumber, e);
      }

      public static int meQuerySubdeviceType(int iDevice, int iSubdevice, out int piType, out int piSubtype)
      {
         int e = Check(iDevice, iSubdevice, out Subdevice s);
         piSubtype = e == 0 ? s.Subtype : 0;
         return Result(e == 0 ? s.Type : 0, out piType, e);
      }

      public static int meQuerySubdeviceByType(int iDevice, int iStartSubdevice, int iType, int iSubtype, out int piSubdevice)
      {
         piSubdevice = 0;
         int e = Check(iDevice, out Device d);
         if (e != 0) return e;
         if (iStartSubdevice < 0) return D.ME_ERRNO_INVALID_SUBDEVICE;
         for (int i = iStartSubdevice; i < d.Subdevices.Length; i++)
            if (d.Subdevices[i].Type == iType && (iSubtype == D.ME_SUBTYPE_ANY || iSubtype == d.Subdevices[i].Subtype))
            {
               piSubdevice = i;
               return 0;
            }
         return D.ME_ERRNO_NOTFOUND;
      }

      public static int meQueryNumberChannels(int iDevice, int iSubdevice, out int piNumber)
      {
         int e = Check(iDevice, iSubdevice, out Subdevice s);
         return Result(e == 0 ? s.Channels : 0, out piNumber, e);
      }

      public static int meQueryNumberRanges(int iDevice, int iSubdevice, int iUnit, out int piNumber)
      {
         piNumber = 0;
         int e = Check(iDevice, iSubdevice, out Subdevice s);
         if (e == 0 && iUnit != D.ME_UNIT_VOLT && iUnit != D.ME_UNIT_AMPERE && iUnit != D.ME_UNIT_ANY)
            e = D.ME_ERRNO_INVALID_PARAMETER;
         if (e != 0) return e;
         foreach (Range r in s.Ranges)
            if (iUnit == D.ME_UNIT_ANY || iUnit == r.Unit) piNumber++;
         return 0;
      }

      public static int meQueryRangeInfo(int iDevice, int iSubdevice, int iRange, out int piUnit, out double pdMin,
         out double pdMax, out int piMaxData)
      {
         int e = Check(iDevice, iSubdevice, out Subdevice s);
         if (e == 0 && (iRange < 0 || iRange >= s.Ranges.Length)) e = D.ME_ERRNO_INVALID_RANGE;
         Range r = e == 0 ? s.Ranges[iRange] : new Range { Unit = 0, MaxData = 0 };
         piUnit = r.Unit; pdMin = r.Min; pdMax = r.Max; piMaxData = r.MaxData;
         return e;
      }

      public static int meQuerySubdeviceCaps(int iDevice, int iSubdevice, out int piCaps)
      {
         int e = Check(iDevice, iSubdevice, out Subdevice s);
         return Result(e == 0 ? s.Caps : 0, out piCaps, e);
      }

      public static int meQuerySubdeviceCapsArgs(int iDevice, int iSubdevice, int iCap, ref int piArgs, int iCount)
      {
         int e = Check(iDevice, iSubdevice, out Subdevice s);
         if (e != 0) return e;
         if (iCap != D.ME_CAP_CTR_WIDTH || s.Type != D.ME_TYPE_CTR) return D.ME_ERRNO_NOT_SUPPORTED;
         if (iCount < 1) return D.ME_ERRNO_INVALID_PARAMETER;
         piArgs = 16;
         return 0;
      }

      // ----------------------------------------------------------------------------------------
      // Properties: a tree built from the simulated system
      // ----------------------------------------------------------------------------------------

      private static Property BuildProperties()
      {
         var root = new Property { Type = 1 };
         root.Add("NumberOfDevices", 3, devices.Length);
         root.Add("LibraryVersion", 5, string.Format("{0}.{1}.{2}.{3}", LIBRARY_VERSION >> 24, (LIBRARY_VERSION >> 16) & 0xFF,
            (LIBRARY_VERSION >> 8) & 0xFF, LIBRARY_VERSION & 0xFF));
         Property timeout = root.Add("TimeoutMs", 3, 1000, 1);
         timeout.Min = 0;
         timeout.Max = 60000;
         root.Add("ErrorProcessing", 6, "Console", 1).Selections = new[] { "Off", "Console", "Dialog" };
         for (int i = 0; i < devices.Length; i++)
         {
            Device d = devices[i];
            Property device = root.Add("Device" + i, 1, null);
            device.Add("Name", 5, d.Name);
            device.Add("Description", 5, d.Description);
            device.Add("Plugged", 2, d.Plugged);
            device.Add("SerialNumber", 3, d.Serial);
            device.Add("UserLabel", 5, "", 1).MaxLength = 32;
            Property baseClock = device.Add("BaseClockMHz", 4, D.ME_BASE_CLOCK / 1e6, 1);
            baseClock.Min = 1.0;
            baseClock.Max = D.ME_BASE_CLOCK / 1e6;
            Property subdevices = device.Add("Subdevices", 1, null);
            for (int j = 0; j < d.Subdevices.Length; j++)
            {
               Property sub = subdevices.Add("Subdevice" + j, 1, null);
               sub.Add("Type", 6, TypeNames[d.Subdevices[j].Type - D.ME_TYPE_AO]).Selections = TypeNames;
               sub.Add("NumberOfChannels", 3, d.Subdevices[j].Channels);
            }
         }
         return root;
      }

      // Walks the path; repeated backslashes count as one. A segment names a child or gives its
      // index; a last segment that is neither is an attribute such as PropertyType.
      private static int FindProperty(string path, out Property node, out string attribute)
      {
         node = properties = properties ?? BuildProperties();
         attribute = null;
         if (!open) return D.ME_ERRNO_NOT_OPEN;
         string[] parts = (path ?? "").Split(new[] { '\\' }, StringSplitOptions.RemoveEmptyEntries);
         for (int i = 0; i < parts.Length; i++)
         {
            Property child = null;
            if (node.Type == 1)
               child = int.TryParse(parts[i], out int index) && index >= 0 && index < node.Children.Count
                  ? node.Children[index] : node.Children.Find(c => c.Name == parts[i]);
            if (child != null) node = child;
            else if (i == parts.Length - 1) attribute = parts[i];
            else return D.ME_ERRNO_INVALID_PROPERTY;
         }
         return 0;
      }

      private static object Attribute(Property p, string attribute)
      {
         switch (attribute)
         {
            case null: return p.Type == 2 ? ((bool)p.Value ? 1 : 0) : p.Value;
            case "NumberOfElements": return p.Type == 1 ? (object)p.Children.Count : null;
            case "PropertyName": return p.Name;
            case "PropertyType": return p.Type;
            case "PropertyAccess": return p.Access;
            case "MinValue": return p.Min;
            case "MaxValue": return p.Max;
            case "Length": return p.Type == 5 ? (object)((string)p.Value).Length : null;
            case "MaxLength": return p.Type == 5 && p.Access == 1 ? (object)p.MaxLength : null;
            case "NumberOfSelections": return p.Selections?.Length;
         }
         if (p.Selections != null && attribute.StartsWith("Selection") && int.TryParse(attribute.Substring(9), out int k)
             && k >= 0 && k < p.Selections.Length)
            return p.Selections[k];
         return null;
      }

      private static int GetProperty<T>(string path, out T value)
      {
         value = default(T);
         int e = FindProperty(path, out Property p, out string attribute);
         if (e != 0) return e;
         object v = p.Type == 1 && attribute == null ? null : Attribute(p, attribute);
         if (!(v is T)) return D.ME_ERRNO_INVALID_PROPERTY;
         value = (T)v;
         return 0;
      }

      public static int mePropertyGetIntW(string pcPath, out int piValue) { return GetProperty(pcPath, out piValue); }
      public static int mePropertyGetDoubleW(string pcPath, out double pdValue) { return GetProperty(pcPath, out pdValue); }

      public static int mePropertyGetStringW(string pcPath, StringBuilder pcValue, int iCount)
      {
         int e = GetProperty(pcPath, out string value);
         return e != 0 ? e : Put(value, pcValue, iCount);
      }

      // ----------------------------------------------------------------------------------------
      // Single I/O
      // ----------------------------------------------------------------------------------------

      public static int meIOResetDevice(int iDevice, int iFlags)
      {
         int e = Check(iDevice, out Device d);
         if (e == 0)
            foreach (Subdevice s in d.Subdevices) s.Reset();
         return e;
      }

      public static int meIOResetSubdevice(int iDevice, int iSubdevice, int iFlags)
      {
         int e = Check(iDevice, iSubdevice, out Subdevice s);
         if (e == 0) s.Reset();
         return e;
      }

      public static int meIOSingleConfig(int iDevice, int iSubdevice, int iChannel, int iSingleConfig, int iRef,
         int iTrigChan, int iTrigType, int iTrigEdge, int iFlags)
      {
         int e = Check(iDevice, iSubdevice, iChannel, out Subdevice s);
         if (e != 0) return e;
         switch (s.Type)
         {
            case D.ME_TYPE_AO:
            case D.ME_TYPE_AI:
               if (iSingleConfig < 0 || iSingleConfig >= s.Ranges.Length) return D.ME_ERRNO_INVALID_RANGE;
               s.Config[iChannel] = iSingleConfig;
               return 0;
            case D.ME_TYPE_DI:
            case D.ME_TYPE_DO:
            case D.ME_TYPE_DIO:
               int width = Width(iFlags, s);
               bool output = iSingleConfig == D.ME_SINGLE_CONFIG_DIO_OUTPUT;
               if (width < 0 || width > s.Channels || !output && iSingleConfig != D.ME_SINGLE_CONFIG_DIO_INPUT
                   || output && s.Type == D.ME_TYPE_DI || !output && s.Type == D.ME_TYPE_DO)
                  return D.ME_ERRNO_INVALID_PARAMETER;
               s.Output = output;
               return 0;
            case D.ME_TYPE_CTR:
               int mode = iSingleConfig - D.ME_SINGLE_CONFIG_CTR_8254_MODE_0;
               int clockBit = iRef >= D.ME_REF_CTR_PREVIOUS && iRef <= D.ME_REF_CTR_EXTERNAL ? 1 << (iRef - D.ME_REF_CTR_PREVIOUS) : 0;
               if (mode < 0 || mode > 5 || (s.Caps & clockBit) == 0) return D.ME_ERRNO_INVALID_PARAMETER;
               s.Config[0] = iSingleConfig;
               s.Ref[0] = iRef;
               return 0;
            case D.ME_TYPE_FI:
               return iSingleConfig == D.ME_SINGLE_CONFIG_FI ? 0 : D.ME_ERRNO_INVALID_PARAMETER;
            case D.ME_TYPE_FO:
               if (iSingleConfig < D.ME_SINGLE_CONFIG_FO_PORT_NOUSE || iSingleConfig > D.ME_SINGLE_CONFIG_FO_PORT_SOURCE
                   || iTrigChan != D.ME_FO_OUTPUT_CONFIG_IMMEDIATE && iTrigChan != D.ME_FO_OUTPUT_CONFIG_SYNCHRONOUS)
                  return D.ME_ERRNO_INVALID_PARAMETER;
               s.Config[iChannel] = iSingleConfig;
               s.Ref[iChannel] = iTrigChan;
               return 0;
         }
         return D.ME_ERRNO_NOT_SUPPORTED;
      }

      public static unsafe int meIOSingle(ref meIOSingle_t pSingleList, int iCount, int iFlags)
      {
         if (!open) return D.ME_ERRNO_NOT_OPEN;
         if (iCount < 1) return D.ME_ERRNO_INVALID_PARAMETER;
         int result = 0;
         fixed (meIOSingle_t* list = &pSingleList)
            for (int i = 0; i < iCount; i++)
            {
               // The iTimeOut of each entry and the list-wide iFlags are never read, so every
               // entry is handled at once, whereas the real call can wait up to the timeout for an
               // input.
               list[i].iErrno = Single(ref list[i]);
               if (result == 0) result = list[i].iErrno;
            }
         return result;
      }

      private static int Single(ref meIOSingle_t io)
      {
         int e = Check(io.iDevice, io.iSubdevice, io.iChannel, out Subdevice s);
         if (e != 0) return e;
         bool write = io.iDir == D.ME_DIR_OUTPUT;
         if (!write && io.iDir != D.ME_DIR_INPUT && io.iDir != D.ME_DIR_READ_CONFIG) return D.ME_ERRNO_INVALID_PARAMETER;
         int c = io.iChannel;
         switch (s.Type)
         {
            case D.ME_TYPE_AO:
               if (!write) io.iValue = s.Value[c];
               else if (io.iValue < 0 || io.iValue > s.Ranges[s.Config[c]].MaxData) return D.ME_ERRNO_VALUE_OUT_OF_RANGE;
               else s.Value[c] = io.iValue;
               return 0;
            case D.ME_TYPE_AI:
               if (write) return D.ME_ERRNO_NOT_SUPPORTED;
               io.iValue = ToDigital(s.Ranges[s.Config[c]], Sine(c, Now));
               return 0;
            case D.ME_TYPE_DI:
            case D.ME_TYPE_DO:
            case D.ME_TYPE_DIO:
               int width = Width(io.iFlags, s);
               int shift = c * width;
               if (width < 0 || shift + width > s.Channels) return D.ME_ERRNO_INVALID_PARAMETER;
               uint mask = width == 32 ? uint.MaxValue : (1u << width) - 1;
               if (write && !s.Output) return D.ME_ERRNO_NOT_CONFIGURED;
               if (!write)
                  // An input reads a binary count that steps every 100 ms.
                  io.iValue = (int)(((s.Output ? s.Port : (uint)(Now * 10)) >> shift) & mask);
               else if (((uint)io.iValue & ~mask) != 0) return D.ME_ERRNO_VALUE_OUT_OF_RANGE;
               else s.Port = (s.Port & ~(mask << shift)) | ((uint)io.iValue << shift);
               return 0;
            case D.ME_TYPE_CTR:
               if (!write) io.iValue = CounterValue(s);
               else if (io.iValue < 0 || io.iValue > 0xFFFF) return D.ME_ERRNO_VALUE_OUT_OF_RANGE;
               else
               {
                  s.Value[0] = io.iValue;
                  s.LoadedAt = Now;
               }
               return 0;
            case D.ME_TYPE_FO:
               int[] ticks = (io.iFlags & D.ME_IO_SINGLE_SYNC_STARTTYPE_PERIOD_UP) == D.ME_IO_SINGLE_SYNC_STARTTYPE_PERIOD_UP ? s.FirstPhase : s.Value;
               if (!write) io.iValue = ticks[c];
               else if (io.iValue < 0) return D.ME_ERRNO_VALUE_OUT_OF_RANGE;
               else ticks[c] = io.iValue;
               return 0;
            case D.ME_TYPE_FI:
               if (write) return D.ME_ERRNO_NOT_SUPPORTED;
               // FI channel k measures the FO channel k of its board once that was written, else
               // a 1 kHz signal with 20 % duty.
               Subdevice fo = Array.Find(devices[io.iDevice].Subdevices, x => x.Type == D.ME_TYPE_FO);
               bool driven = fo != null && c < fo.Channels && fo.Value[c] > 0;
               if ((io.iFlags & D.ME_IO_SINGLE_SYNC_STARTTYPE_PERIOD_UP) == D.ME_IO_SINGLE_SYNC_STARTTYPE_PERIOD_UP)
                  io.iValue = driven ? fo.FirstPhase[c] : (int)Math.Round(0.0002 * D.ME_BASE_CLOCK);
               else
                  io.iValue = driven ? fo.Value[c] : (int)Math.Round(0.001 * D.ME_BASE_CLOCK);
               return 0;
            case D.ME_TYPE_EXT_IRQ:
               if (write) return D.ME_ERRNO_NOT_SUPPORTED;
               io.iValue = s.Line;
               return 0;
         }
         return D.ME_ERRNO_NOT_SUPPORTED;
      }

      public static int meIOSingleTimeToTicks(int iDevice, int iSubdevice, int iTimer, ref double pdTime,
         out int piTicksLow, out int piTicksHigh, int iFlags)
      {
         piTicksLow = piTicksHigh = 0;
         int e = Check(iDevice, iSubdevice, out Subdevice s);
         if (e != 0) return e;
         if (s.Type != D.ME_TYPE_FO && s.Type != D.ME_TYPE_FI) return D.ME_ERRNO_NOT_SUPPORTED;
         if (iTimer != D.ME_TIMER_FIO_TOTAL && iTimer != D.ME_TIMER_FIO_FIRST_PHASE) return D.ME_ERRNO_INVALID_PARAMETER;
         if (pdTime * D.ME_BASE_CLOCK > int.MaxValue) return D.ME_ERRNO_VALUE_OUT_OF_RANGE;
         return ToTicks(ref pdTime, out piTicksLow, out piTicksHigh);
      }

      public static int meIOSingleTicksToTime(int iDevice, int iSubdevice, int iTimer, int iTicksLow, int iTicksHigh,
         out double pdTime, int iFlags)
      {
         int e = Check(iDevice, iSubdevice, out Subdevice s);
         if (e == 0 && s.Type != D.ME_TYPE_FO && s.Type != D.ME_TYPE_FI) e = D.ME_ERRNO_NOT_SUPPORTED;
         if (e == 0 && iTimer != D.ME_TIMER_FIO_TOTAL && iTimer != D.ME_TIMER_FIO_FIRST_PHASE) e = D.ME_ERRNO_INVALID_PARAMETER;
         return Result(Ticks(iTicksLow, iTicksHigh) / D.ME_BASE_CLOCK, out pdTime, e);
      }

      // ----------------------------------------------------------------------------------------
      // Streams
      // ----------------------------------------------------------------------------------------

      private static int CheckStream(int dev, int sub, int timer, out Subdevice s)
      {
         int e = Check(dev, sub, out s);
         if (e == 0 && s.Subtype != D.ME_SUBTYPE_STREAMING) e = D.ME_ERRNO_NOT_SUPPORTED;
         if (e == 0 && (timer < D.ME_TIMER_ACQ_START || timer > D.ME_TIMER_CONV_START)) e = D.ME_ERRNO_INVALID_PARAMETER;
         return e;
      }

      public static int meIOStreamTimeToTicks(int iDevice, int iSubdevice, int iTimer, ref double pdTime,
         out int piTicksLow, out int piTicksHigh, int iFlags)
      {
         piTicksLow = piTicksHigh = 0;
         int e = CheckStream(iDevice, iSubdevice, iTimer, out Subdevice s);
         return e != 0 ? e : ToTicks(ref pdTime, out piTicksLow, out piTicksHigh);
      }

      public static int meIOStreamFrequencyToTicks(int iDevice, int iSubdevice, int iTimer, ref double pdFrequency,
         out int piTicksLow, out int piTicksHigh, int iFlags)
      {
         piTicksLow = piTicksHigh = 0;
         int e = CheckStream(iDevice, iSubdevice, iTimer, out Subdevice s);
         if (e != 0) return e;
         double period = 1 / pdFrequency;
         e = pdFrequency > 0 ? ToTicks(ref period, out piTicksLow, out piTicksHigh) : D.ME_ERRNO_VALUE_OUT_OF_RANGE;
         if (e == 0 && period == 0) e = D.ME_ERRNO_VALUE_OUT_OF_RANGE;
         if (e == 0) pdFrequency = 1 / period;
         return e;
      }

      public static unsafe int meIOStreamConfig(int iDevice, int iSubdevice, ref meIOStreamConfig_t pConfigList, int iCount,
         ref meIOStreamTrigger_t pTrigger, int iFifoIrqThreshold, int iFlags)
      {
         int e = CheckStream(iDevice, iSubdevice, D.ME_TIMER_ACQ_START, out Subdevice s);
         if (e != 0) return e;
         if (iCount < 1) return D.ME_ERRNO_INVALID_PARAMETER;
         var channels = new int[iCount];
         var ranges = new int[iCount];
         fixed (meIOStreamConfig_t* list = &pConfigList)
            for (int i = 0; i < iCount; i++)
            {
               if (list[i].iChannel < 0 || list[i].iChannel >= s.Channels) return D.ME_ERRNO_INVALID_CHANNEL;
               if (list[i].iStreamConfig < 0 || list[i].iStreamConfig >= s.Ranges.Length) return D.ME_ERRNO_INVALID_RANGE;
               channels[i] = list[i].iChannel;
               ranges[i] = list[i].iStreamConfig;
            }
         long scan = Ticks(pTrigger.iScanStartTicksLow, pTrigger.iScanStartTicksHigh);
         long conversion = Ticks(pTrigger.iConvStartTicksLow, pTrigger.iConvStartTicksHigh);
         // Only a software acquisition start with timer-paced conversions is accepted, so external
         // trigger types, which the real call supports, return an invalid-parameter error here;
         // iRef, iFlags of each entry and iFifoIrqThreshold are ignored.
         if (pTrigger.iAcqStartTrigType != D.ME_TRIG_TYPE_SOFTWARE || pTrigger.iConvStartTrigType != D.ME_TRIG_TYPE_TIMER)
            return D.ME_ERRNO_INVALID_PARAMETER;
         // A scan starts on its own timer, or follows the previous one at the conversion rate.
         if (pTrigger.iScanStartTrigType == D.ME_TRIG_TYPE_TIMER && scan > 0)
            s.ScanRate = D.ME_BASE_CLOCK / scan;
         else if (pTrigger.iScanStartTrigType == D.ME_TRIG_TYPE_FOLLOW && conversion > 0)
            s.ScanRate = D.ME_BASE_CLOCK / conversion / iCount;
         else
            return D.ME_ERRNO_INVALID_PARAMETER;
         s.StreamChannels = channels;
         s.StreamRanges = ranges;
         s.Running = false;
         s.Queue.Clear();
         return 0;
      }

      public static unsafe int meIOStreamStart(ref meIOStreamStart_t pStartList, int iCount, int iFlags)
      {
         if (!open) return D.ME_ERRNO_NOT_OPEN;
         if (iCount < 1) return D.ME_ERRNO_INVALID_PARAMETER;
         int result = 0;
         fixed (meIOStreamStart_t* list = &pStartList)
            for (int i = 0; i < iCount; i++)
            {
               int e = CheckStream(list[i].iDevice, list[i].iSubdevice, D.ME_TIMER_ACQ_START, out Subdevice s);
               if (e == 0 && s.StreamChannels == null) e = D.ME_ERRNO_NOT_CONFIGURED;
               if (e == 0)
               {
                  s.Running = true;
                  s.StartedAt = Now;
                  s.Delivered = 0;
               }
               list[i].iErrno = e;
               if (result == 0) result = e;
            }
         return result;
      }

      public static unsafe int meIOStreamStop(ref meIOStreamStop_t pStopList, int iCount, int iFlags)
      {
         if (!open) return D.ME_ERRNO_NOT_OPEN;
         if (iCount < 1) return D.ME_ERRNO_INVALID_PARAMETER;
         int result = 0;
         fixed (meIOStreamStop_t* list = &pStopList)
            for (int i = 0; i < iCount; i++)
            {
               int e = CheckStream(list[i].iDevice, list[i].iSubdevice, D.ME_TIMER_ACQ_START, out Subdevice s);
               if (e == 0) s.Running = false;
               list[i].iErrno = e;
               if (result == 0) result = e;
            }
         return result;
      }

      public static unsafe int meIOStreamRead(int iDevice, int iSubdevice, int iReadMode, out int piValues, ref int piCount, int iFlags)
      {
         piValues = 0;
         int e = CheckStream(iDevice, iSubdevice, D.ME_TIMER_ACQ_START, out Subdevice s);
         if (e == 0 && s.Type != D.ME_TYPE_AI) e = D.ME_ERRNO_NOT_SUPPORTED;
         if (e == 0 && !s.Running) e = D.ME_ERRNO_NOT_RUNNING;
         if (e == 0 && piCount < 0) e = D.ME_ERRNO_INVALID_PARAMETER;
         if (e != 0) return e;
         int n = s.StreamChannels.Length;
         // Sample k of the stream is taken when scan k / n starts.
         Func<long, double> due = k => s.StartedAt + (k / n) / s.ScanRate;
         if (iReadMode == D.ME_READ_MODE_BLOCKING)
         {
            double wait = piCount > 0 ? due(s.Delivered + piCount - 1) - Now : 0;
            if (wait > 0) Thread.Sleep(TimeSpan.FromSeconds(wait));
         }
         else
            piCount = (int)Math.Min(piCount, ((long)((Now - s.StartedAt) * s.ScanRate) + 1) * n - s.Delivered);
         fixed (int* values = &piValues)
            for (int i = 0; i < piCount; i++, s.Delivered++)
            {
               int slot = (int)(s.Delivered % n);
               values[i] = ToDigital(s.Ranges[s.StreamRanges[slot]], Sine(s.StreamChannels[slot], due(s.Delivered)));
            }
         return 0;
      }

      public static unsafe int meIOStreamWrite(int iDevice, int iSubdevice, int iWriteMode, ref int piValues, ref int piCount, int iFlags)
      {
         int e = CheckStream(iDevice, iSubdevice, D.ME_TIMER_ACQ_START, out Subdevice s);
         if (e == 0 && s.Type != D.ME_TYPE_AO) e = D.ME_ERRNO_NOT_SUPPORTED;
         if (e == 0 && s.StreamChannels == null) e = D.ME_ERRNO_NOT_CONFIGURED;
         if (e == 0 && (iWriteMode != D.ME_WRITE_MODE_FIRST && iWriteMode != D.ME_WRITE_MODE_NEXT || piCount < 0))
            e = D.ME_ERRNO_INVALID_PARAMETER;
         if (e != 0) return e;
         var values = new int[piCount];
         fixed (int* list = &piValues)
            for (int i = 0; i < piCount; i++)
            {
               values[i] = list[i];
               int maxData = s.Ranges[s.StreamRanges[(s.Queue.Count + i) % s.StreamRanges.Length]].MaxData;
               if (values[i] < 0 || values[i] > maxData) return D.ME_ERRNO_VALUE_OUT_OF_RANGE;
            }
         // The first write preloads the output, the next ones append to it.
         if (iWriteMode == D.ME_WRITE_MODE_FIRST) s.Queue.Clear();
         // Queued values are kept but never played out to any output, unlike the real call, which
         // feeds them to the board's output FIFO.
         s.Queue.AddRange(values);
         return 0;
      }

      // ----------------------------------------------------------------------------------------
      // External interrupts: a simulated input line toggles every 250 ms once started.
      // ----------------------------------------------------------------------------------------

      public static int meIOIrqSetCallback(int iDevice, int iSubdevice, meIOIrqCB_t pCallback, IntPtr pContext, int iFlags)
      {
         int e = Check(iDevice, iSubdevice, out Subdevice s);
         if (e == 0 && s.Type != D.ME_TYPE_EXT_IRQ) e = D.ME_ERRNO_NOT_SUPPORTED;
         if (e != 0) return e;
         lock (s)
         {
            s.Callback = pCallback;
            s.Context = pContext;
         }
         return 0;
      }

      public static int meIOIrqStart(int iDevice, int iSubdevice, int iChannel, int iIrqSource, int iIrqEdge, int iIrqArg, int iFlags)
      {
         int e = Check(iDevice, iSubdevice, iChannel, out Subdevice s);
         if (e == 0 && s.Type != D.ME_TYPE_EXT_IRQ) e = D.ME_ERRNO_NOT_SUPPORTED;
         if (e == 0 && (iIrqEdge < D.ME_IRQ_EDGE_RISING || iIrqEdge > D.ME_IRQ_EDGE_ANY || (s.Caps & (1 << (iIrqEdge - D.ME_IRQ_EDGE_RISING))) == 0))
            e = D.ME_ERRNO_INVALID_PARAMETER;
         if (e != 0) return e;
         s.StopIrq();
         lock (s)
         {
            s.IrqEdge = iIrqEdge;
            s.IrqCount = 0;
            // iIrqSource and iIrqArg are ignored; interrupts come only from the simulated line,
            // which toggles on a timer, not from a real input signal.
            s.IrqTimer = new Timer(state => Toggle(iDevice, iSubdevice, s), null, 250, 250);
         }
         return 0;
      }

      private static void Toggle(int dev, int sub, Subdevice s)
      {
         meIOIrqCB_t callback;
         int count, line;
         lock (s)
         {
            if (s.IrqTimer == null) return;
            s.Line ^= 1;
            if (s.IrqEdge == D.ME_IRQ_EDGE_RISING && s.Line == 0 || s.IrqEdge == D.ME_IRQ_EDGE_FALLING && s.Line == 1) return;
            count = ++s.IrqCount;
            line = s.Line;
            callback = s.Callback;
         }
         if (callback != null) callback(dev, sub, 0, count, line, s.Context, 0);
      }

      public static int meIOIrqStop(int iDevice, int iSubdevice, int iChannel, int iFlags)
      {
         int e = Check(iDevice, iSubdevice, iChannel, out Subdevice s);
         if (e == 0 && s.IrqTimer == null) e = D.ME_ERRNO_NOT_RUNNING;
         if (e == 0) s.StopIrq();
         return e;
      }

      // ----------------------------------------------------------------------------------------
      // Utilities
      // ----------------------------------------------------------------------------------------

      public static int meUtilityPhysicalToDigital(double dMin, double dMax, int iMaxData, double dPhysical, out int piData)
      {
         piData = 0;
         if (!open) return D.ME_ERRNO_NOT_OPEN;
         if (!(dMax > dMin) || iMaxData <= 0) return D.ME_ERRNO_INVALID_PARAMETER;
         if (!(dPhysical >= dMin && dPhysical <= dMax)) return D.ME_ERRNO_VALUE_OUT_OF_RANGE;
         piData = (int)Math.Round((dPhysical - dMin) / (dMax - dMin) * iMaxData, MidpointRounding.AwayFromZero);
         return 0;
      }

      public static int meUtilityDigitalToPhysical(double dMin, double dMax, int iMaxData, int iData, int iModuleType,
         double dRefValue, out double pdPhysical)
      {
         pdPhysical = 0;
         if (!open) return D.ME_ERRNO_NOT_OPEN;
         if (!(dMax > dMin) || iMaxData <= 0) return D.ME_ERRNO_INVALID_PARAMETER;
         if (iData < 0 || iData > iMaxData) return D.ME_ERRNO_VALUE_OUT_OF_RANGE;
         pdPhysical = dMin + iData * (dMax - dMin) / iMaxData;
         return 0;
      }

      public static int meUtilityPWMStart(int iDevice, int iSubdevice1, int iSubdevice2, int iSubdevice3, int iRef,
         int iPrescaler, int iDutyCycle, int iFlags)
      {
         int e = Check(iDevice, iSubdevice1, out Subdevice first);
         if (e == 0) e = Check(iDevice, iSubdevice2, out Subdevice second);
         if (e == 0) e = Check(iDevice, iSubdevice3, out Subdevice third);
         if (e != 0) return e;
         foreach (int sub in new[] { iSubdevice1, iSubdevice2, iSubdevice3 })
            if (devices[iDevice].Subdevices[sub].Subtype != D.ME_SUBTYPE_CTR_8254) return D.ME_ERRNO_INVALID_SUBDEVICE;
         if (iSubdevice1 == iSubdevice2 || iSubdevice2 == iSubdevice3 || iSubdevice1 == iSubdevice3)
            return D.ME_ERRNO_INVALID_SUBDEVICE;
         if (iRef < D.ME_REF_CTR_PREVIOUS || iRef > D.ME_REF_CTR_EXTERNAL || iPrescaler < 1 || iPrescaler > 65534
             || iDutyCycle < 1 || iDutyCycle > 99 || (iFlags & ~1) != 0)
            return D.ME_ERRNO_INVALID_PARAMETER;
         // Only a flag on the first subdevice is set: no counter is programmed, and the reference,
         // prescaler and duty cycle are only range-checked, whereas the real call loads the three
         // counters so that they generate the pulse signal.
         first.Pwm = true;
         return 0;
      }

      public static int meUtilityPWMStop(int iDevice, int iSubdevice1)
      {
         int e = Check(iDevice, iSubdevice1, out Subdevice s);
         if (e == 0 && !s.Pwm) e = D.ME_ERRNO_NOT_RUNNING;
         if (e == 0) s.Pwm = false;
         return e;
      }
   }
}
