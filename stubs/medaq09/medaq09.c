/* Stand-in for the native ME-iDS driver library medaq09 (see README): reports the same simulated
   system of three boards as the C# stand-in in stubs/meIDS, for the programs that load the
   library directly. */
#include <string.h>

#define ME_ERRNO_NOT_OPEN 1
#define ME_ERRNO_INVALID_DEVICE 2
#define ME_ERRNO_INVALID_SUBDEVICE 3
#define ME_ERRNO_BUFFER_TOO_SMALL 13

#define AO 0x180001
#define AI 0x180002
#define DIO 0x180003
#define DO 0x180004
#define DI 0x180005
#define CTR 0x180006
#define EXT_IRQ 0x180007
#define FO 0x180009
#define FI 0x18000A
#define STREAMING 0x190002
#define CTR_8254 0x190003
#define SINGLE 0x190004

struct subdevice { int type, subtype, channels; };
struct device { const char *name, *description; int count; struct subdevice subdevices[10]; };

static const struct device devices[] = {
   { "SimBoard MF-8", "Simulated multi-function board", 10,
     { { AO, SINGLE, 4 }, { AO, STREAMING, 2 }, { AI, STREAMING, 8 }, { DI, SINGLE, 16 }, { DO, SINGLE, 16 },
       { DIO, SINGLE, 32 }, { CTR, CTR_8254, 1 }, { CTR, CTR_8254, 1 }, { CTR, CTR_8254, 1 }, { EXT_IRQ, SINGLE, 1 } } },
   { "SimBoard FIO-2", "Simulated frequency and digital I/O board", 6,
     { { FI, SINGLE, 2 }, { FO, SINGLE, 2 }, { DIO, SINGLE, 8 }, { CTR, CTR_8254, 1 }, { CTR, CTR_8254, 1 },
       { CTR, CTR_8254, 1 } } },
   { "SimBoard MF-8", "Simulated multi-function board (removed)", 0, { { 0 } } }
};
#define DEVICES ((int)(sizeof devices / sizeof devices[0]))

static int is_open;

static int check(int device)
{
   if (!is_open) return ME_ERRNO_NOT_OPEN;
   return device < 0 || device >= DEVICES ? ME_ERRNO_INVALID_DEVICE : 0;
}

static int check_subdevice(int device, int subdevice)
{
   int error = check(device);
   if (error == 0 && (subdevice < 0 || subdevice >= devices[device].count)) error = ME_ERRNO_INVALID_SUBDEVICE;
   return error;
}

/* Writes the text into the caller's buffer of the given length. */
static int put(const char *text, char *buffer, int length)
{
   if (buffer == NULL || length <= (int)strlen(text)) return ME_ERRNO_BUFFER_TOO_SMALL;
   strcpy(buffer, text);
   return 0;
}

int meOpen(int flags) { is_open = 1; return 0; }

int meClose(int flags)
{
   if (!is_open) return ME_ERRNO_NOT_OPEN;
   is_open = 0;
   return 0;
}

int meQueryVersionLibrary(int *version) { *version = 0x02000100; return 0; }
int meQueryVersionMainDriver(int *version) { *version = 0x02000101; return 0; }

int meQueryNumberDevices(int *count)
{
   *count = is_open ? DEVICES : 0;
   return is_open ? 0 : ME_ERRNO_NOT_OPEN;
}

int meQueryNameDevice(int device, char *name, int length)
{
   int error = check(device);
   return error ? error : put(devices[device].name, name, length);
}

int meQueryDescriptionDevice(int device, char *description, int length)
{
   int error = check(device);
   return error ? error : put(devices[device].description, description, length);
}

int meQueryNameDeviceDriver(int device, char *name, int length)
{
   int error = check(device);
   return error ? error : put("simboard", name, length);
}

int meQueryVersionDeviceDriver(int device, int *version)
{
   int error = check(device);
   *version = error ? 0 : 0x01000203;
   return error;
}

int meQueryNumberSubdevices(int device, int *count)
{
   int error = check(device);
   *count = error ? 0 : devices[device].count;
   return error;
}

int meQuerySubdeviceType(int device, int subdevice, int *type, int *subtype)
{
   int error = check_subdevice(device, subdevice);
   *type = error ? 0 : devices[device].subdevices[subdevice].type;
   *subtype = error ? 0 : devices[device].subdevices[subdevice].subtype;
   return error;
}

int meQueryNumberChannels(int device, int subdevice, int *count)
{
   int error = check_subdevice(device, subdevice);
   *count = error ? 0 : devices[device].subdevices[subdevice].channels;
   return error;
}
