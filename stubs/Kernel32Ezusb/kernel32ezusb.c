/*
 * Stand-in for kernel32.dll (CreateFileA, DeviceIoControl, CloseHandle) together with the
 * Windows ezusb driver and an EZ-USB AN21xx board behind it, for running the 016_USB library
 * (class EZUSB) under Mono. USB.dll.config maps "kernel32.dll" to this library.
 *
 * Device presence: EZUSB_SIM_DEVICES lists the plugged-in devices by name, separated by commas
 * or blanks, e.g. "EZUSB-0,EZUSB-3"; CreateFileA("\\.\EZUSB-0") then opens the first one. It is
 * read on every call, so clearing it unplugs the devices (their handles then fail and the next
 * plug-in starts from power-up state).
 *
 * The simulated board keeps 64 KiB of memory (program RAM and the registers at 0x7Fxx) for as
 * long as it is plugged in, within one process. Power-up: CPUCS (0x7F92) = 1, the 8051 held in
 * reset, alternate setting 0. It answers:
 *  - GET_DEVICE_DESCRIPTOR: its 18-byte device descriptor;
 *  - VENDOR_REQUEST 0xA0: read or write of memory (a write of CPUCS bit 0 resets or starts the
 *    8051); any other request stalls;
 *  - ANCHOR_DOWNLOAD: block write of memory from Offset;
 *  - SETINTERFACE (interface 0 only), RESETPIPE / ABORTPIPE (pipes 0..12, clearing a pending reply);
 *  - BULK_WRITE / BULK_READ, only while the 8051 runs and an alternate setting other than 0 is
 *    selected; otherwise the transfer fails as a timeout would. The 8051 code itself is not
 *    executed: the board answers the command frames of the library's firmware on pipe 2 for the
 *    port block (byte 0 = 2): SetPorts (byte 1 = 3: OEA, OEB, OEC, OUTA, OUTB, OUTC into the
 *    registers 0x7F9C..0x7F9E and 0x7F96..0x7F98) and ReadPorts (byte 1 = 0: PINSA..PINSC as a
 *    3-byte reply on pipe 1). A pin is driven by OUTx where OEx sets it, else pulled up (reads 1).
 *    I2C and EEPROM frames (byte 0 = 4, 6 or 8) meet a bus where every slave acknowledges and
 *    nothing drives data: the 2-byte reply on pipe 1 is 0xFF (the byte of a single-byte read)
 *    and status 0. Frames of other blocks and data on pipe 4 are taken but get no reply, and no
 *    block data comes on pipe 3, so a read waiting for one fails.
 */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

#define MAX_DEVICES 32
#define MAX_HANDLES 64
#define HANDLE_BASE 0x100
#define NAME_LEN 64

#define IOCTL_GET_DEVICE_DESCRIPTOR 0x222004u
#define IOCTL_VENDOR_REQUEST 0x222014u
#define IOCTL_RESETPIPE 0x222035u
#define IOCTL_ABORTPIPE 0x22203Du
#define IOCTL_SETINTERFACE 0x222040u
#define IOCTL_BULK_READ 0x22204Eu
#define IOCTL_BULK_WRITE 0x222051u
#define IOCTL_ANCHOR_DOWNLOAD 0x22206Du

#define CPUCS 0x7F92
#define OUTA 0x7F96
#define PINSA 0x7F99
#define OEA 0x7F9C

#define PIPE_COUNT 13

typedef struct {
    char name[NAME_LEN];
    int powered;
    uint8_t mem[65536];
    uint8_t alt_setting;
    uint8_t reply[PIPE_COUNT][64]; /* one pending IN packet per pipe */
    int reply_len[PIPE_COUNT];
} device_t;

static device_t devices[MAX_DEVICES];
static int device_count;
static int handles[MAX_HANDLES]; /* device index + 1, 0 = free */

static const uint8_t descriptor[18] = {
    18,         /* bLength */
    1,          /* bDescriptorType: device */
    0x00, 0x01, /* bcdUSB 1.00 */
    0xFF,       /* bDeviceClass: vendor specific */
    0xFF, 0xFF, /* subclass, protocol */
    64,         /* bMaxPacketSize0 */
    0x47, 0x05, /* idVendor 0x0547 */
    0x31, 0x21, /* idProduct 0x2131 */
    0x01, 0x00, /* bcdDevice 0x0001 */
    0, 0, 0,    /* no strings */
    1           /* bNumConfigurations */
};

/* Is NAME listed in EZUSB_SIM_DEVICES? */
static int plugged_in(const char *name)
{
    const char *list = getenv("EZUSB_SIM_DEVICES");
    size_t n = strlen(name);
    if (list == NULL) return 0;
    while (*list) {
        while (*list == ',' || isspace((unsigned char)*list)) list++;
        const char *start = list;
        while (*list && *list != ',' && !isspace((unsigned char)*list)) list++;
        if ((size_t)(list - start) == n && strncasecmp(start, name, n) == 0) return 1;
    }
    return 0;
}

static void power_up(device_t *d)
{
    memset(d->mem, 0, sizeof d->mem);
    memset(d->reply_len, 0, sizeof d->reply_len);
    d->mem[CPUCS] = 1;
    d->alt_setting = 0;
    d->powered = 1;
}

/* The device behind HANDLE, or NULL when the handle is not open or the device was unplugged. */
static device_t *device_of(int32_t handle)
{
    int slot = handle - HANDLE_BASE;
    if (slot < 0 || slot >= MAX_HANDLES || handles[slot] == 0) return NULL;
    device_t *d = &devices[handles[slot] - 1];
    if (!plugged_in(d->name)) {
        d->powered = 0;
        return NULL;
    }
    return d;
}

static void update_pins(device_t *d)
{
    for (int i = 0; i < 3; i++) {
        uint8_t oe = d->mem[OEA + i];
        d->mem[PINSA + i] = (uint8_t)((d->mem[OUTA + i] & oe) | (uint8_t)~oe);
    }
}

static void set_reply(device_t *d, int pipe, const uint8_t *data, int len)
{
    memcpy(d->reply[pipe], data, (size_t)len);
    d->reply_len[pipe] = len;
}

/* A command frame of the library's firmware, received on pipe 2. */
static void firmware_frame(device_t *d, const uint8_t *f, int len)
{
    static const uint8_t i2c_ack[2] = { 0xFF, 0 };
    if (len >= 2 && (f[0] == 4 || f[0] == 6 || f[0] == 8)) { /* I2C, EEP1B, EEP2B: all ACK */
        set_reply(d, 1, i2c_ack, 2);
        return;
    }
    if (len < 2 || f[0] != 2) return; /* only the port block is simulated */
    if (f[1] == 3 && len >= 8) {       /* SetPorts */
        for (int i = 0; i < 3; i++) {
            d->mem[OEA + i] = f[2 + i];
            d->mem[OUTA + i] = f[5 + i];
        }
        update_pins(d);
    } else if (f[1] == 0) {            /* ReadPorts */
        update_pins(d);
        set_reply(d, 1, &d->mem[PINSA], 3);
    }
}

static int bulk_ready(device_t *d)
{
    return (d->mem[CPUCS] & 1) == 0 && d->alt_setting != 0;
}

int32_t CreateFileA(const char *file_name, uint32_t access, uint32_t share, uint32_t security,
                    uint32_t disposition, uint32_t flags, uint32_t template_file)
{
    const char *prefix = "\\\\.\\";
    int i, slot;
    if (file_name == NULL || strncmp(file_name, prefix, 4) != 0) return -1;
    const char *name = file_name + 4;
    if (strlen(name) >= NAME_LEN || !plugged_in(name)) return -1;

    for (i = 0; i < device_count; i++)
        if (strcasecmp(devices[i].name, name) == 0) break;
    if (i == device_count) {
        if (device_count == MAX_DEVICES) return -1;
        strcpy(devices[i].name, name);
        devices[i].powered = 0;
        device_count++;
    }
    if (!devices[i].powered) power_up(&devices[i]);

    for (slot = 0; slot < MAX_HANDLES; slot++) {
        if (handles[slot] == 0) {
            handles[slot] = i + 1;
            return HANDLE_BASE + slot;
        }
    }
    return -1;
}

int32_t CloseHandle(int32_t handle)
{
    int slot = handle - HANDLE_BASE;
    if (slot < 0 || slot >= MAX_HANDLES || handles[slot] == 0) return 0;
    handles[slot] = 0;
    return 1;
}

int32_t DeviceIoControl(int32_t handle, uint32_t code, void *in_buffer, int32_t in_size,
                        void *out_buffer, int32_t out_size, uint32_t *bytes_returned,
                        uint32_t overlapped)
{
    device_t *d = device_of(handle);
    const uint8_t *in = (const uint8_t *)in_buffer;
    uint8_t *out = (uint8_t *)out_buffer;
    uint32_t returned = 0;
    int ok = 0;

    if (bytes_returned) *bytes_returned = 0;
    if (d == NULL) return 0;

    switch (code) {
    case IOCTL_GET_DEVICE_DESCRIPTOR:
        if (out_size >= (int32_t)sizeof descriptor) {
            memcpy(out, descriptor, sizeof descriptor);
            returned = sizeof descriptor;
            ok = 1;
        }
        break;

    case IOCTL_VENDOR_REQUEST: {
        /* Request(1), pad, Value(2), Index(2), Length(2), Direction(1), Data(1) */
        if (in_size < 10) break;
        uint8_t request = in[0];
        uint16_t value = (uint16_t)(in[2] | in[3] << 8);
        uint16_t length = (uint16_t)(in[6] | in[7] << 8);
        uint8_t direction = in[8];
        if (request != 0xA0) break; /* no other vendor request is known: stall */
        if (direction == 1) {
            int n = length < out_size ? length : out_size;
            for (int k = 0; k < n; k++) out[k] = d->mem[(uint16_t)(value + k)];
            returned = (uint32_t)n;
            ok = 1;
        } else if (length == 1) {
            d->mem[value] = in[9];
            if (value == CPUCS && (in[9] & 1)) memset(d->reply_len, 0, sizeof d->reply_len);
            ok = 1;
        }
        break;
    }

    case IOCTL_ANCHOR_DOWNLOAD: {
        if (in_size < 2 || out_size < 0) break;
        uint16_t offset = (uint16_t)(in[0] | in[1] << 8);
        for (int k = 0; k < out_size; k++) d->mem[(uint16_t)(offset + k)] = out[k];
        returned = (uint32_t)out_size;
        ok = 1;
        break;
    }

    case IOCTL_SETINTERFACE:
        if (in_size >= 2 && in[0] == 0) {
            d->alt_setting = in[1];
            ok = 1;
        }
        break;

    case IOCTL_RESETPIPE:
    case IOCTL_ABORTPIPE: {
        if (in_size < 4) break;
        uint32_t pipe = (uint32_t)(in[0] | in[1] << 8 | in[2] << 16 | (uint32_t)in[3] << 24);
        if (pipe < PIPE_COUNT) {
            d->reply_len[pipe] = 0;
            ok = 1;
        }
        break;
    }

    case IOCTL_BULK_WRITE: {
        if (in_size < 4 || !bulk_ready(d)) break;
        uint32_t pipe = (uint32_t)(in[0] | in[1] << 8 | in[2] << 16 | (uint32_t)in[3] << 24);
        if (pipe == 2) firmware_frame(d, out, out_size);
        else if (pipe != 4) break;
        returned = (uint32_t)out_size;
        ok = 1;
        break;
    }

    case IOCTL_BULK_READ: {
        if (in_size < 4 || !bulk_ready(d)) break;
        uint32_t pipe = (uint32_t)(in[0] | in[1] << 8 | in[2] << 16 | (uint32_t)in[3] << 24);
        if ((pipe != 1 && pipe != 3) || d->reply_len[pipe] == 0) break; /* nothing comes: timeout */
        int n = d->reply_len[pipe] < out_size ? d->reply_len[pipe] : out_size;
        memcpy(out, d->reply[pipe], (size_t)n);
        d->reply_len[pipe] = 0;
        returned = (uint32_t)n;
        ok = 1;
        break;
    }
    }

    if (bytes_returned) *bytes_returned = returned;
    return ok;
}
