/*
 * Stand-in for the Windows driver-installer entry points that the driver setup wizard (017)
 * declares: newdev.dll (DiInstallDriverA, UpdateDriverForPlugAndPlayDevicesW), setupapi.dll
 * (SetupCopyOEMInfW), kernel32.dll (GetLastError, FormatMessageA) and ntdll.dll (RtlGetVersion).
 * Built as libWinDriverApi.so and reached under Mono through the dllmap in the wizard's
 * BxDriverSetup.exe.config. Parameter types follow the wizard's Declares as Mono passes them on
 * Linux (VB Long = 64 bit, strings as UTF-8).
 *
 * It installs nothing. It records each .inf it is asked to install and answers success or the
 * error chosen through the environment:
 *   WINDRIVERAPI_LOG      file that gets one line per recorded call (stderr when unset)
 *   WINDRIVERAPI_ERROR    error code (decimal or 0x hex) every install call fails with
 *   WINDRIVERAPI_DEVICES  comma-separated hardware IDs of connected devices; updating any other
 *                         ID fails with ERROR_NO_SUCH_DEVINST
 *   WINDRIVERAPI_REBOOT   1: a successful device update asks for a reboot
 *   WINDRIVERAPI_VERSION  Windows version "major.minor.build" that RtlGetVersion reports
 *                         (0.0.0 when unset)
 * The last error is kept per thread and also put in errno, which is where Mono reads it for
 * Marshal.GetLastWin32Error.
 */
#include <errno.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

#define ERROR_SUCCESS 0u
#define ERROR_FILE_NOT_FOUND 2u
#define ERROR_ACCESS_DENIED 5u
#define ERROR_INVALID_PARAMETER 87u
#define ERROR_MR_MID_NOT_FOUND 317u
#define ERROR_NO_SUCH_DEVINST 0xE000020Bu
#define ERROR_NO_CATALOG_FOR_OEM_INF 0xE000022Fu
#define ERROR_NO_DRIVER_SELECTED 0xE0000203u

static __thread uint32_t last_error;

static void set_last_error(uint32_t code)
{
    last_error = code;
    errno = (int)code;
}

/* The error the environment chooses for install calls; 0 means none. */
static uint32_t chosen_error(void)
{
    const char *v = getenv("WINDRIVERAPI_ERROR");
    return v ? (uint32_t)strtoul(v, NULL, 0) : 0;
}

static void record(const char *call, const char *what, uint32_t result)
{
    const char *path = getenv("WINDRIVERAPI_LOG");
    FILE *f = path ? fopen(path, "a") : stderr;
    if (!f) return;
    if (result == ERROR_SUCCESS)
        fprintf(f, "%s %s\n", call, what);
    else
        fprintf(f, "%s %s failed 0x%08X\n", call, what, result);
    if (f != stderr) fclose(f);
}

/* The answer to an install call: the .inf must exist, then the chosen error applies. */
static uint32_t install_result(const char *inf)
{
    if (!inf || !*inf) return ERROR_INVALID_PARAMETER;
    if (access(inf, R_OK) != 0) return ERROR_FILE_NOT_FOUND;
    return chosen_error();
}

static int install(const char *call, const char *inf)
{
    uint32_t code = install_result(inf);
    record(call, inf ? inf : "(null)", code);
    set_last_error(code);
    return code == ERROR_SUCCESS;
}

/* newdev.dll: installs a driver package. The wizard passes NeedReboot by reference; it is left as it is. */
int32_t DiInstallDriverA(int32_t hwnd, const char *infPath, int32_t flags, int32_t *needReboot)
{
    (void)hwnd; (void)flags; (void)needReboot;
    return install("DiInstallDriverA", infPath);
}

/* setupapi.dll: stages a driver package in the driver store. */
int32_t SetupCopyOEMInfW(const char *infPath, void *source, int32_t sourceType, int32_t copyStyle,
                         void *destination, int32_t destinationSize, void *requiredSize, void *component)
{
    (void)source; (void)sourceType; (void)copyStyle; (void)destination; (void)destinationSize;
    (void)requiredSize; (void)component;
    return install("SetupCopyOEMInfW", infPath);
}

static int device_connected(const char *hardwareId)
{
    const char *list = getenv("WINDRIVERAPI_DEVICES");
    size_t n = strlen(hardwareId);
    while (list && *list) {
        while (*list == ',' || *list == ' ') list++;
        size_t len = strcspn(list, ",");
        while (len > 0 && list[len - 1] == ' ') len--;
        if (len == n && strncasecmp(list, hardwareId, n) == 0) return 1;
        list += strcspn(list, ",");
    }
    return 0;
}

/* newdev.dll: installs the .inf on every connected device with the hardware ID. */
int32_t UpdateDriverForPlugAndPlayDevicesW(void *hwnd, const char *hardwareId, const char *infPath,
                                           int32_t flags, int32_t *needReboot)
{
    (void)hwnd; (void)flags;
    uint32_t code = install_result(infPath);
    if (code == ERROR_SUCCESS && !(hardwareId && device_connected(hardwareId))) code = ERROR_NO_SUCH_DEVINST;
    char what[4096];
    snprintf(what, sizeof what, "%s %s", hardwareId ? hardwareId : "(null)", infPath ? infPath : "(null)");
    record("UpdateDriverForPlugAndPlayDevicesW", what, code);
    set_last_error(code);
    if (code != ERROR_SUCCESS) return 0;
    if (needReboot) {
        const char *r = getenv("WINDRIVERAPI_REBOOT");
        *needReboot = (r && strcmp(r, "1") == 0) ? 1 : 0;
    }
    return 1;
}

/* kernel32.dll */
int64_t GetLastError(void)
{
    return last_error;
}

static const struct { uint32_t code; const char *text; } messages[] = {
    { ERROR_SUCCESS, "The operation completed successfully." },
    { ERROR_FILE_NOT_FOUND, "The system cannot find the file specified." },
    { ERROR_ACCESS_DENIED, "Access is denied." },
    { ERROR_INVALID_PARAMETER, "The parameter is incorrect." },
    { ERROR_NO_DRIVER_SELECTED, "There is no driver selected for the device information set or element." },
    { ERROR_NO_SUCH_DEVINST, "The device instance does not exist in the hardware tree." },
    { ERROR_NO_CATALOG_FOR_OEM_INF, "The third-party INF does not contain digital signature information." },
};

/* kernel32.dll: only FORMAT_MESSAGE_FROM_SYSTEM into a caller buffer (the wizard's use). The
 * text ends in CR LF like the system's; an unknown code fails with ERROR_MR_MID_NOT_FOUND. */
uint32_t FormatMessageA(uint32_t flags, const void *source, uint32_t messageId, uint32_t languageId,
                        char *buffer, uint32_t size, void *arguments)
{
    (void)source; (void)languageId; (void)arguments;
    if (!(flags & 0x1000) || (flags & 0x100) || !buffer || size == 0) {
        set_last_error(ERROR_INVALID_PARAMETER);
        return 0;
    }
    for (size_t i = 0; i < sizeof messages / sizeof messages[0]; i++) {
        if (messages[i].code == (uint32_t)messageId) {
            int n = snprintf(buffer, (size_t)size, "%s\r\n", messages[i].text);
            if ((uint32_t)n >= size) {
                set_last_error(122u); /* ERROR_INSUFFICIENT_BUFFER */
                return 0;
            }
            return n;
        }
    }
    set_last_error(ERROR_MR_MID_NOT_FOUND);
    return 0;
}

/* ntdll.dll: fills an OSVERSIONINFOW (size, major, minor, build, platform id, CSD version). */
int32_t RtlGetVersion(uint32_t *info)
{
    unsigned major = 0, minor = 0, build = 0;
    const char *v = getenv("WINDRIVERAPI_VERSION");
    if (v) sscanf(v, "%u.%u.%u", &major, &minor, &build);
    info[1] = major;
    info[2] = minor;
    info[3] = build;
    info[4] = 2; /* VER_PLATFORM_WIN32_NT */
    memset(&info[5], 0, 256);
    return 0; /* STATUS_SUCCESS */
}
