/*
 * Stand-in for the parts of Windows' hid.dll, setupapi.dll and kernel32 that frmUsbio calls
 * (HidD_GetHidGuid, HidD_GetAttributes, HidD_GetPreparsedData, HidD_FreePreparsedData,
 * HidP_GetCaps, SetupDiGetClassDevsA, SetupDiEnumDeviceInterfaces, SetupDiGetDeviceInterfaceDetailA,
 * SetupDiDestroyDeviceInfoList, CreateFileA, ReadFile, WriteFile, CloseHandle, RtlMoveMemory),
 * acting as the one device that frmUsbio looks for: a USB-HID I/O board, vendor 0x1352, product
 * 0x0121. EasyInspector.exe.config maps those names to this library (libnativehid.so) under Mono.
 *
 * The board has two ports. Port 1 is 8 output pins: they take the values written to port 1 and
 * read back as written. Port 2 is 8 input pins with pull-ups: a pin reads 1 while its input is
 * OFF and 0 while it is ON (pulled low); what is written to port 2 is kept but drives no pin.
 * Inputs: StubHid_SetInputBits, or the integer (decimal, or hex written 0x.. or &H..) in the file
 * that the environment variable STUB_IO_INPUTS names, read at every report while it holds one;
 * bit n = port 2 pin n ON. StubHid_OutputBits reads the latches back: port 1 in bits 0-7, port 2
 * in bits 8-15. While the environment variable STUB_HID_UNPLUGGED is set (not empty, not 0) the
 * board is unplugged: no HID interface is listed and its path does not open.
 *
 * Reports are 65 bytes both ways: byte 0 the report ID (0), byte 1 the command, bytes 2-63 its
 * data, byte 64 a sequence number that the reply echoes. Commands:
 *   0x20  write and read the ports: (port, value) pairs from byte 2 up to a port number 0;
 *   0x22  write the ports: (port, value, 0, 0) groups from byte 2 up to a port number 0.
 * The reply to every command: byte 1 the command, byte 2 the port 1 pins, byte 3 the port 2 pins
 * (other commands write nothing). A read with no reply waiting gives the pins with command and
 * sequence 0.
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define REPORT_LENGTH 65
#define VENDOR_ID 0x1352
#define PRODUCT_ID 0x0121
#define FIRST_HANDLE 0x100
#define MAX_HANDLES 1024 /* the program keeps its handle to its end: one per start in a test process */
#define DEVINFO_TOKEN 0x5e7
#define PREPARSED_TOKEN 0x9a7
#define INVALID_HANDLE (-1)

/* The packed layouts the caller declares (Pack:=1, 32-bit fields). */
#pragma pack(push, 1)
typedef struct {
    uint32_t data1;
    uint16_t data2;
    uint16_t data3;
    uint8_t data4[8];
} Guid;

typedef struct {
    int32_t size;
    int16_t vendor_id;
    int16_t product_id;
    int16_t version;
} HiddAttributes;

typedef struct {
    int16_t usage;
    int16_t usage_page;
    int16_t input_length;
    int16_t output_length;
    int16_t feature_length;
    int16_t reserved[16];
    int16_t counts[10];
} HidpCaps;

typedef struct {
    int32_t cb_size;
    Guid class_guid;
    int32_t flags;
    int32_t reserved;
} InterfaceData;
#pragma pack(pop)

static const Guid hid_guid = {0x4D1E55B2, 0xF16F, 0x11CF, {0x88, 0xCB, 0x00, 0x11, 0x11, 0x00, 0x00, 0x30}};
static const char device_path[] = "\\\\?\\hid#vid_1352&pid_0121#6&1b8c0f2a&0&0000#{4d1e55b2-f16f-11cf-88cb-001111000030}";

static int port1_latch;
static int port2_latch;
static int input_bits;
static int open_handles[MAX_HANDLES];
static uint8_t reply[REPORT_LENGTH];
static int reply_waiting;

static int unplugged(void)
{
    const char *v = getenv("STUB_HID_UNPLUGGED");
    return v != NULL && v[0] != '\0' && strcmp(v, "0") != 0;
}

/* Takes the input bits from the STUB_IO_INPUTS file while it holds an integer. */
static void read_input_file(void)
{
    const char *path = getenv("STUB_IO_INPUTS");
    char text[64];
    char *p, *end;
    long value;
    FILE *f;
    size_t n;

    if (path == NULL || path[0] == '\0') return;
    f = fopen(path, "r");
    if (f == NULL) return;
    n = fread(text, 1, sizeof(text) - 1, f);
    fclose(f);
    text[n] = '\0';
    for (p = text; *p == ' ' || *p == '\t' || *p == '\r' || *p == '\n'; p++) {}
    if ((p[0] == '0' && (p[1] == 'x' || p[1] == 'X')) || (p[0] == '&' && (p[1] == 'H' || p[1] == 'h')))
        value = strtol(p + 2, &end, 16);
    else
        value = strtol(p, &end, 10);
    if (end == p || end == p + 2) return;
    while (*end == ' ' || *end == '\t' || *end == '\r' || *end == '\n') end++;
    if (*end != '\0') return;
    input_bits = (int)value;
}

static int port2_pins(void)
{
    read_input_file();
    return ~input_bits & 0xFF;
}

static void write_port(int port, int value)
{
    if (port == 1) port1_latch = value & 0xFF;
    else if (port == 2) port2_latch = value & 0xFF;
}

static int handle_index(int32_t handle)
{
    int i = handle - FIRST_HANDLE;
    if (i < 0 || i >= MAX_HANDLES || !open_handles[i]) return -1;
    return i;
}

/* ---- for the tests: the board's inputs and outputs ---- */

void StubHid_SetInputBits(int32_t bits)
{
    input_bits = bits;
}

int32_t StubHid_OutputBits(void)
{
    return port1_latch | (port2_latch << 8);
}

/* ---- hid.dll ---- */

int32_t HidD_GetHidGuid(Guid *guid)
{
    *guid = hid_guid;
    return 1;
}

int32_t HidD_GetAttributes(int32_t device, HiddAttributes *attributes)
{
    if (handle_index(device) < 0) return 0;
    attributes->vendor_id = VENDOR_ID;
    attributes->product_id = PRODUCT_ID;
    attributes->version = 0x0100;
    return 1;
}

int32_t HidD_GetPreparsedData(int32_t device, int32_t *preparsed)
{
    if (handle_index(device) < 0) return 0;
    *preparsed = PREPARSED_TOKEN;
    return 1;
}

int32_t HidD_FreePreparsedData(int32_t preparsed)
{
    return preparsed == PREPARSED_TOKEN;
}

#define HIDP_STATUS_SUCCESS 0x00110000
#define HIDP_STATUS_INVALID_PREPARSED_DATA ((int32_t)0xC0110001)

int32_t HidP_GetCaps(int32_t preparsed, HidpCaps *caps)
{
    if (preparsed != PREPARSED_TOKEN) return HIDP_STATUS_INVALID_PREPARSED_DATA;
    memset(caps, 0, sizeof(*caps));
    caps->usage = 1;
    caps->usage_page = (int16_t)0xFF00;
    caps->input_length = REPORT_LENGTH;
    caps->output_length = REPORT_LENGTH;
    caps->counts[2] = 1; /* one input value cap */
    caps->counts[5] = 1; /* one output value cap */
    return HIDP_STATUS_SUCCESS;
}

/* ---- setupapi.dll ---- */

int32_t SetupDiGetClassDevsA(const Guid *class_guid, const char *enumerator, int32_t parent, int32_t flags)
{
    return DEVINFO_TOKEN;
}

int32_t SetupDiEnumDeviceInterfaces(int32_t devinfo, int32_t devinfo_data, const Guid *class_guid, int32_t index, InterfaceData *data)
{
    if (devinfo != DEVINFO_TOKEN || data->cb_size != (int32_t)sizeof(InterfaceData)) return 0;
    if (memcmp(class_guid, &hid_guid, sizeof(Guid)) != 0 || index != 0 || unplugged()) return 0;
    data->class_guid = hid_guid;
    data->flags = 1; /* active */
    data->reserved = 0;
    return 1;
}

/* The detail is the A form of SP_DEVICE_INTERFACE_DETAIL_DATA: cbSize (5), then the path. */
int32_t SetupDiGetDeviceInterfaceDetailA(int32_t devinfo, InterfaceData *data, uint8_t *detail, int32_t detail_size, int32_t *required_size, int32_t devinfo_data)
{
    int32_t needed = 4 + (int32_t)sizeof(device_path);
    int32_t cb_size;

    if (devinfo != DEVINFO_TOKEN) return 0;
    *required_size = needed;
    if (detail == NULL || detail_size < needed) return 0;
    memcpy(&cb_size, detail, 4);
    if (cb_size != 5) return 0;
    memcpy(detail + 4, device_path, sizeof(device_path));
    return 1;
}

int32_t SetupDiDestroyDeviceInfoList(int32_t devinfo)
{
    return devinfo == DEVINFO_TOKEN;
}

/* ---- kernel32 ---- */

int32_t CreateFileA(const char *file_name, int32_t access, int32_t share, void *security, int32_t disposition, int32_t flags, int32_t template_file)
{
    int i;
    if (file_name == NULL || strcasecmp(file_name, device_path) != 0 || unplugged()) return INVALID_HANDLE;
    for (i = 0; i < MAX_HANDLES; i++) {
        if (!open_handles[i]) {
            open_handles[i] = 1;
            return FIRST_HANDLE + i;
        }
    }
    return INVALID_HANDLE;
}

int32_t CloseHandle(int32_t handle)
{
    int i = handle_index(handle);
    if (i < 0) return 0;
    open_handles[i] = 0;
    return 1;
}

int32_t WriteFile(int32_t handle, const uint8_t *buffer, int32_t length, int32_t *written, int32_t overlapped)
{
    int i;
    if (handle_index(handle) < 0 || length != REPORT_LENGTH) return 0;

    switch (buffer[1]) {
    case 0x20:
        for (i = 2; i + 1 < REPORT_LENGTH - 1 && buffer[i] != 0; i += 2) write_port(buffer[i], buffer[i + 1]);
        break;
    case 0x22:
        for (i = 2; i + 1 < REPORT_LENGTH - 1 && buffer[i] != 0; i += 4) write_port(buffer[i], buffer[i + 1]);
        break;
    }

    memset(reply, 0, sizeof(reply));
    reply[1] = buffer[1];
    reply[2] = (uint8_t)port1_latch;
    reply[3] = (uint8_t)port2_pins();
    reply[REPORT_LENGTH - 1] = buffer[REPORT_LENGTH - 1];
    reply_waiting = 1;
    *written = REPORT_LENGTH;
    return 1;
}

int32_t ReadFile(int32_t handle, uint8_t *buffer, int32_t length, int32_t *read, int32_t overlapped)
{
    if (handle_index(handle) < 0 || length < REPORT_LENGTH) return 0;
    if (!reply_waiting) {
        memset(reply, 0, sizeof(reply));
        reply[2] = (uint8_t)port1_latch;
        reply[3] = (uint8_t)port2_pins();
    }
    memcpy(buffer, reply, REPORT_LENGTH);
    reply_waiting = 0;
    *read = REPORT_LENGTH;
    return 1;
}

void RtlMoveMemory(void *destination, const void *source, int16_t length)
{
    memmove(destination, source, (size_t)(uint16_t)length);
}
