/*
 * Stand-in for Silicon Labs' SiUtil.dll (the USB debug adapter's utility library) under Mono,
 * with a simulated adapter and target MCU behind it: the entry points that 019's BxSilabsDll
 * declares. Bridalio.Hardware.dll.config maps "SiUtil.dll" (any case) to this library.
 *
 * Adapter presence: SIUTIL_SIMULATED_ADAPTER names a folder (created when missing); without it no
 * adapter is connected. The folder holds flash.bin, the target's 64 KiB code flash (0xFF where
 * erased), read on each connection and written after each change, so what was downloaded
 * stays. The adapter's serial number is the folder's name.
 *
 * Results are HRESULTs: 0 (S_OK) or E_FAIL. Memory calls, erase and download need a connection
 * (ConnectUSB); the target's RAM (256 bytes) and XRAM (64 KiB) live for the process only.
 * Download reads an Intel hex file; without erase, programming can only clear bits, as in flash.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <ctype.h>
#include <sys/stat.h>

#define S_OK 0
#define E_FAIL ((int)0x80004005u)
#define CODE_SIZE 0x10000
#define RAM_SIZE 0x100
#define XRAM_SIZE 0x10000

static unsigned char code[CODE_SIZE];
static unsigned char ram[RAM_SIZE];
static unsigned char xram[XRAM_SIZE];
static int connected = 0;
static int running = 0;

static const char *folder(void)
{
    const char *f = getenv("SIUTIL_SIMULATED_ADAPTER");
    return (f && *f) ? f : NULL;
}

static const char *serial(void)
{
    const char *f = folder();
    const char *s = f ? strrchr(f, '/') : NULL;
    return s && s[1] ? s + 1 : f;
}

static void flash_path(char *buf, size_t len)
{
    snprintf(buf, len, "%s/flash.bin", folder());
}

static void load_flash(void)
{
    char path[4096];
    FILE *fp;
    memset(code, 0xFF, sizeof code);
    mkdir(folder(), 0755);
    flash_path(path, sizeof path);
    fp = fopen(path, "rb");
    if (fp) {
        if (fread(code, 1, sizeof code, fp) == 0) { /* empty file: stays erased */ }
        fclose(fp);
    }
}

static int save_flash(void)
{
    char path[4096];
    FILE *fp;
    flash_path(path, sizeof path);
    fp = fopen(path, "wb");
    if (!fp) return E_FAIL;
    fwrite(code, 1, sizeof code, fp);
    fclose(fp);
    return S_OK;
}

/* --- adapter ----------------------------------------------------------------------------- */

int USBDebugDevices(int *devices)
{
    *devices = folder() ? 1 : 0;
    return S_OK;
}

int ConnectUSB(char *sSerialNumber, int nECprotocol, int nPowerTarget, int nDisableDialogBoxes)
{
    if (!folder() || (nECprotocol != 0 && nECprotocol != 1)) return E_FAIL;
    if (sSerialNumber && *sSerialNumber && strcmp(sSerialNumber, serial()) != 0) return E_FAIL;
    load_flash();
    connected = 1;
    running = 0;
    return S_OK;
}

int DisconnectUSB(void)
{
    if (!connected) return E_FAIL;
    connected = 0;
    running = 1;
    return S_OK;
}

int Connected(void)
{
    return connected && folder() ? 1 : 0;
}

char *GetDLLVersion(void)
{
    return strdup("SiUtil stand-in 1.0");   /* the caller frees the returned string */
}

int GetDeviceName(char **psDeviceName)
{
    if (!connected) return E_FAIL;
    *psDeviceName = strdup("C8051F320 (simulated)");
    return S_OK;
}

int GetSAFirmwareVersion(void) { return connected ? 0x10 : 0; }
int GetUSBFirmwareVersion(void) { return folder() ? 0x20 : 0; }

int ISupportBanking(int *nSupportedBanks)
{
    if (!connected) return E_FAIL;
    *nSupportedBanks = 1;
    return S_OK;
}

int SetTargetGo(void) { if (!connected) return E_FAIL; running = 1; return S_OK; }
int SetTargetHalt(void) { if (!connected) return E_FAIL; running = 0; return S_OK; }

/* --- memory ------------------------------------------------------------------------------ */

static int copy_out(unsigned char *mem, int size, unsigned char *array, int offset, int length)
{
    if (!connected || offset < 0 || length < 0 || offset + length > size) return E_FAIL;
    memcpy(array, mem + offset, (size_t)length);
    return S_OK;
}

static int copy_in(unsigned char *mem, int size, const unsigned char *array, int offset, int length)
{
    if (!connected || offset < 0 || length < 0 || offset + length > size) return E_FAIL;
    memcpy(mem + offset, array, (size_t)length);
    return S_OK;
}

int GetCodeMemory(unsigned char *a, int o, int l) { return copy_out(code, CODE_SIZE, a, o, l); }
int GetRAMMemory(unsigned char *a, int o, int l) { return copy_out(ram, RAM_SIZE, a, o, l); }
int GetXRAMMemory(unsigned char *a, int o, int l) { return copy_out(xram, XRAM_SIZE, a, o, l); }
int SetRAMMemory(unsigned char *a, int o, int l) { return copy_in(ram, RAM_SIZE, a, o, l); }
int SetXRAMMemory(unsigned char *a, int o, int l) { return copy_in(xram, XRAM_SIZE, a, o, l); }

int SetCodeMemory(unsigned char *a, int o, int l)
{
    int i;
    if (!connected || o < 0 || l < 0 || o + l > CODE_SIZE) return E_FAIL;
    for (i = 0; i < l; i++) code[o + i] &= a[i];
    return save_flash();
}

int FLASHEraseUSB(char *deviceName, int nDisableDialogBoxes, int nECprotocol)
{
    if (!folder() || (nECprotocol != 0 && nECprotocol != 1)) return E_FAIL;
    if (deviceName && *deviceName && strcmp(deviceName, serial()) != 0) return E_FAIL;
    load_flash();
    memset(code, 0xFF, sizeof code);
    return save_flash();
}

/* --- download ---------------------------------------------------------------------------- */

static int hexval(const char *s, int n)
{
    int v = 0, i;
    for (i = 0; i < n; i++) {
        int c = s[i];
        if (!isxdigit(c)) return -1;
        v = v * 16 + (isdigit(c) ? c - '0' : (tolower(c) - 'a' + 10));
    }
    return v;
}

int Download(char *sDownloadFile, int nDeviceErase, int nDisableDialogBoxes, int nDownloadScratchPadSFLE,
             int nBankSelect, int nLockFlash, int bPersistFlash)
{
    static unsigned char image[CODE_SIZE];
    static unsigned char used[CODE_SIZE];
    char line[1024];
    FILE *fp;
    int i, ended = 0;

    if (!connected || !sDownloadFile) return E_FAIL;
    fp = fopen(sDownloadFile, "r");
    if (!fp) return E_FAIL;
    memset(used, 0, sizeof used);
    while (!ended && fgets(line, sizeof line, fp)) {
        int len = (int)strlen(line), count, address, type, sum = 0;
        while (len > 0 && isspace((unsigned char)line[len - 1])) line[--len] = 0;
        if (len == 0) continue;
        if (line[0] != ':' || len < 11 || (count = hexval(line + 1, 2)) < 0 || len != 11 + 2 * count) { fclose(fp); return E_FAIL; }
        for (i = 0; i < count + 5; i++) {
            int b = hexval(line + 1 + 2 * i, 2);
            if (b < 0) { fclose(fp); return E_FAIL; }
            sum += b;
        }
        if ((sum & 0xFF) != 0) { fclose(fp); return E_FAIL; }
        address = hexval(line + 3, 4);
        type = hexval(line + 7, 2);
        if (type == 0) {
            if (address + count > CODE_SIZE) { fclose(fp); return E_FAIL; }
            for (i = 0; i < count; i++) {
                image[address + i] = (unsigned char)hexval(line + 9 + 2 * i, 2);
                used[address + i] = 1;
            }
        } else if (type == 1) {
            ended = 1;
        } else {
            fclose(fp);
            return E_FAIL;   /* extended addresses: beyond the 64 KiB code space */
        }
    }
    fclose(fp);
    if (nDeviceErase) memset(code, 0xFF, sizeof code);
    for (i = 0; i < CODE_SIZE; i++)
        if (used[i]) code[i] &= image[i];
    return save_flash();
}
