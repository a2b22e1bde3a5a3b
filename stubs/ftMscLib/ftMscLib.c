/*
 * Stand-in for ftMscLib.dll and a Robo TX Controller on a serial port.
 *
 * The real library is a Windows DLL and the controller a device, neither of which can be had
 * here. This shared library exports the entry points that the two programs call and keeps the
 * state of the library, of one device and of its transfer area itself. The ports, which of them
 * has the controller, and what the controller's inputs read over time come from the device file
 * named by the environment variable FTMSCLIB_DEVICE (read by ftxInitLib):
 *
 *   port COM1
 *   port COM3 controller
 *   # ms after the first input read that follows the transfer area start, then I1..I8
 *   0    0 0 0 0 0 0 0 0
 *   300  0 0 0 0 0 0 0 1
 *
 * Each input line holds from its time until the next line. Opening and closing, the transfer
 * area, the message and every output call write one line to stderr.
 */
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define EXPORT __attribute__((visibility("default")))

typedef unsigned int u32;

#define FTLIB_ERR_SUCCESS 0x00000000u
#define FTLIB_ERR_INVALID_PARAM 0xE0001018u
#define FTLIB_ERR_DEVICE_IS_OPEN 0xE0001102u
#define FTLIB_ERR_DEVICE_NOT_OPEN 0xE0001103u
#define FTLIB_ERR_LIB_IS_INITIALIZED 0xE0001286u
#define FTLIB_ERR_LIB_IS_NOT_INITIALIZED 0xE0001287u
#define FTLIB_ERR_THREAD_IS_RUNNING 0xE00012A5u
#define FTLIB_ERR_THREAD_NOT_RUNNING 0xE00012A6u
#define FTLIB_ERR_OPEN_COM 0xE0001906u

static const struct { u32 code; const char *text; } error_texts[] = {
    {FTLIB_ERR_SUCCESS, "success"},
    {FTLIB_ERR_INVALID_PARAM, "invalid parameter"},
    {FTLIB_ERR_DEVICE_IS_OPEN, "device is already open"},
    {FTLIB_ERR_DEVICE_NOT_OPEN, "device is not open"},
    {FTLIB_ERR_LIB_IS_INITIALIZED, "library is initialized"},
    {FTLIB_ERR_LIB_IS_NOT_INITIALIZED, "library is not initialized"},
    {FTLIB_ERR_THREAD_IS_RUNNING, "transfer area is running"},
    {FTLIB_ERR_THREAD_NOT_RUNNING, "transfer area is not running"},
    {FTLIB_ERR_OPEN_COM, "cannot open com port"},
};

/* The stand-in's own version and controller identity. */
#define LIB_VERSION 0x010100u /* 1.1.0 */
#define LIB_VERSION_STR "1.1.0"
#define FW_VERSION 0x01021Eu /* 1.2.30 */
#define FW_VERSION_STR "1.2.30"
#define SERIAL "00000042"

#define MAX_PORTS 32
#define MAX_STEPS 4096
#define INPUTS 8

static char ports[MAX_PORTS][32];
static int port_count, controller_port = -1;
static long step_ms[MAX_STEPS];
static short step_inputs[MAX_STEPS][INPUTS];
static int step_count;

static int lib_init, device_open, transfer_active;
static u32 device_handle, open_count;
static double first_read_ms = -1;

static void report(const char *format, ...) {
    va_list args;
    va_start(args, format);
    fputs("ftMscLib: ", stderr);
    vfprintf(stderr, format, args);
    fputc('\n', stderr);
    va_end(args);
}

static void copy_text(char *buffer, u32 length, const char *text) {
    if (buffer == NULL || length == 0) return;
    snprintf(buffer, length, "%s", text);
}

static double now_ms(void) {
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return t.tv_sec * 1000.0 + t.tv_nsec / 1e6;
}

static void load_device_file(void) {
    const char *path = getenv("FTMSCLIB_DEVICE");
    FILE *file = path ? fopen(path, "r") : NULL;
    char line[256];
    port_count = step_count = 0;
    controller_port = -1;
    if (file == NULL) {
        report("no device file (FTMSCLIB_DEVICE=%s)", path ? path : "");
        return;
    }
    while (fgets(line, sizeof line, file)) {
        char name[32], mark[32];
        short *in;
        int fields;
        line[strcspn(line, "#\r\n")] = '\0';
        fields = sscanf(line, " port %31s %31s", name, mark);
        if (fields >= 1 && port_count < MAX_PORTS) {
            strcpy(ports[port_count], name);
            if (fields == 2 && strcmp(mark, "controller") == 0) controller_port = port_count;
            port_count++;
            continue;
        }
        if (step_count == MAX_STEPS) continue;
        in = step_inputs[step_count];
        if (sscanf(line, "%ld %hd %hd %hd %hd %hd %hd %hd %hd", &step_ms[step_count], &in[0], &in[1],
                   &in[2], &in[3], &in[4], &in[5], &in[6], &in[7]) == 1 + INPUTS)
            step_count++;
    }
    fclose(file);
}

static int handle_valid(u32 handle) { return device_open && handle == device_handle; }

/* Errors of calls that need the open device with its transfer area running. */
static u32 io_error(u32 handle) {
    if (!handle_valid(handle)) return FTLIB_ERR_DEVICE_NOT_OPEN;
    return transfer_active ? FTLIB_ERR_SUCCESS : FTLIB_ERR_THREAD_NOT_RUNNING;
}

/* Library */

EXPORT u32 ftxInitLib(void) {
    if (lib_init) return FTLIB_ERR_LIB_IS_INITIALIZED;
    load_device_file();
    lib_init = 1;
    report("library initialized, %d ports", port_count);
    return FTLIB_ERR_SUCCESS;
}

EXPORT u32 ftxCloseDevice(u32 handle);

EXPORT u32 ftxCloseLib(void) {
    if (!lib_init) return FTLIB_ERR_LIB_IS_NOT_INITIALIZED;
    if (device_open) ftxCloseDevice(device_handle);
    lib_init = 0;
    report("library closed");
    return FTLIB_ERR_SUCCESS;
}

EXPORT u32 ftxIsLibInit(void) {
    return lib_init ? FTLIB_ERR_LIB_IS_INITIALIZED : FTLIB_ERR_LIB_IS_NOT_INITIALIZED;
}

EXPORT u32 ftxGetLibVersion(void) { return LIB_VERSION; }

EXPORT u32 ftxGetLibVersionStr(char *buffer, u32 length) {
    copy_text(buffer, length, LIB_VERSION_STR);
    return FTLIB_ERR_SUCCESS;
}

EXPORT u32 ftxGetLibErrorString(u32 code, u32 type, char *buffer, u32 length) {
    size_t i;
    (void)type;
    for (i = 0; i < sizeof error_texts / sizeof error_texts[0]; i++)
        if (error_texts[i].code == code) {
            copy_text(buffer, length, error_texts[i].text);
            return FTLIB_ERR_SUCCESS;
        }
    copy_text(buffer, length, "unknown error");
    return FTLIB_ERR_INVALID_PARAM;
}

/* Ports and device */

EXPORT u32 ftxGetAvailableComPorts(u32 select_mode) {
    (void)select_mode;
    return lib_init ? (u32)port_count : 0;
}

EXPORT u32 ftxEnumComPorts(u32 index, char *buffer, u32 length) {
    if (!lib_init) return FTLIB_ERR_LIB_IS_NOT_INITIALIZED;
    if (index >= (u32)port_count) return FTLIB_ERR_INVALID_PARAM;
    copy_text(buffer, length, ports[index]);
    return FTLIB_ERR_SUCCESS;
}

EXPORT u32 ftxOpenComDevice(const char *port, u32 baudrate, u32 *error) {
    *error = FTLIB_ERR_SUCCESS;
    if (!lib_init) *error = FTLIB_ERR_LIB_IS_NOT_INITIALIZED;
    else if (device_open) *error = FTLIB_ERR_DEVICE_IS_OPEN;
    else if (controller_port < 0 || port == NULL || strcmp(port, ports[controller_port]) != 0)
        *error = FTLIB_ERR_OPEN_COM;
    if (*error != FTLIB_ERR_SUCCESS) {
        report("open %s failed", port ? port : "");
        return 0;
    }
    device_open = 1;
    transfer_active = 0;
    device_handle = ++open_count;
    report("open %s at %u baud, handle %u", port, baudrate, device_handle);
    return device_handle;
}

EXPORT u32 ftxIsHandleValid(u32 handle) {
    return handle_valid(handle) ? FTLIB_ERR_SUCCESS : FTLIB_ERR_DEVICE_NOT_OPEN;
}

EXPORT u32 ftxGetComStatus(u32 handle) { return ftxIsHandleValid(handle); }

EXPORT u32 ftxCloseDevice(u32 handle) {
    if (!handle_valid(handle)) return FTLIB_ERR_DEVICE_NOT_OPEN;
    device_open = transfer_active = 0;
    report("close handle %u", handle);
    return FTLIB_ERR_SUCCESS;
}

/* Transfer area */

EXPORT u32 ftxStartTransferArea(u32 handle) {
    if (!handle_valid(handle)) return FTLIB_ERR_DEVICE_NOT_OPEN;
    transfer_active = 1;
    first_read_ms = -1;
    report("transfer area started");
    return FTLIB_ERR_SUCCESS;
}

EXPORT u32 ftxStopTransferArea(u32 handle) {
    if (!handle_valid(handle)) return FTLIB_ERR_DEVICE_NOT_OPEN;
    transfer_active = 0;
    report("transfer area stopped");
    return FTLIB_ERR_SUCCESS;
}

EXPORT u32 ftxIsTransferActiv(u32 handle) {
    return handle_valid(handle) && transfer_active ? FTLIB_ERR_THREAD_IS_RUNNING
                                                   : FTLIB_ERR_THREAD_NOT_RUNNING;
}

/* Controller identity */

static u32 identity(u32 handle, char *buffer, u32 length, const char *text) {
    if (!handle_valid(handle)) return FTLIB_ERR_DEVICE_NOT_OPEN;
    copy_text(buffer, length, text);
    return FTLIB_ERR_SUCCESS;
}

EXPORT u32 ftxGetRoboTxDevName(u32 h, int nr, char *b, u32 n) { (void)nr; return identity(h, b, n, "TX stand-in"); }
EXPORT u32 ftxGetSerialNrStrg(u32 h, char *b, u32 n) { return identity(h, b, n, SERIAL); }
EXPORT u32 ftxGetRoboTxSerialStr(u32 h, int nr, char *b, u32 n) { (void)nr; return identity(h, b, n, SERIAL); }
EXPORT u32 ftxGetRoboTxFwStr(u32 h, int nr, char *b, u32 n) { (void)nr; return identity(h, b, n, FW_VERSION_STR); }
EXPORT u32 ftxGetRoboTxHwStr(u32 h, int nr, char *b, u32 n) { (void)nr; return identity(h, b, n, "stand-in hardware 1"); }
EXPORT u32 ftxGetRoboTxDllStr(u32 h, int nr, char *b, u32 n) { (void)nr; return identity(h, b, n, LIB_VERSION_STR); }
EXPORT u32 ftxGetManufacturerStrg(u32 h, char *b, u32 n) { return identity(h, b, n, "stand-in"); }
EXPORT u32 ftxGetShortNameStrg(u32 h, char *b, u32 n) { return identity(h, b, n, "TX"); }
EXPORT u32 ftxGetLongNameStrg(u32 h, char *b, u32 n) { return identity(h, b, n, "TX controller stand-in"); }

EXPORT u32 ftxGetRoboTxFwVal(u32 handle, int nr, u32 *version) {
    (void)nr;
    if (!handle_valid(handle)) return FTLIB_ERR_DEVICE_NOT_OPEN;
    *version = FW_VERSION;
    return FTLIB_ERR_SUCCESS;
}

EXPORT u32 ftxGetRoboTxInfo(u32 handle, int nr) {
    (void)nr;
    return ftxIsHandleValid(handle);
}

EXPORT u32 ftxGetSessionId(void) { return open_count; }

/* I/O */

EXPORT u32 ftxSetRoboTxMessage(u32 handle, int nr, const char *message) {
    u32 error = io_error(handle);
    (void)nr;
    if (error == FTLIB_ERR_SUCCESS) report("message \"%s\"", message ? message : "");
    return error;
}

EXPORT u32 SetRoboTxMessage(u32 handle, int nr, const char *message) {
    return ftxSetRoboTxMessage(handle, nr, message);
}

EXPORT u32 ftxSetUniConfig(u32 handle, int nr, int io, u32 mode, int digital) {
    u32 error = io_error(handle);
    (void)nr;
    if (error == FTLIB_ERR_SUCCESS && (io < 0 || io >= INPUTS)) error = FTLIB_ERR_INVALID_PARAM;
    if (error == FTLIB_ERR_SUCCESS) report("input I%d mode %u %s", io + 1, mode, digital ? "digital" : "analog");
    return error;
}

EXPORT u32 ftxSetOutMotorConfig(u32 handle, int nr, int motor, int status) {
    u32 error = io_error(handle);
    (void)nr;
    if (error == FTLIB_ERR_SUCCESS && (motor < 0 || motor > 3)) error = FTLIB_ERR_INVALID_PARAM;
    if (error == FTLIB_ERR_SUCCESS) report("motor %d config %s", motor, status ? "motor" : "single outputs");
    return error;
}

EXPORT u32 ftxSetOutMotorValues(u32 handle, int nr, int motor, int duty_p, int duty_m, int brake) {
    u32 error = io_error(handle);
    (void)nr;
    if (error == FTLIB_ERR_SUCCESS && (motor < 0 || motor > 3)) error = FTLIB_ERR_INVALID_PARAM;
    if (error == FTLIB_ERR_SUCCESS) report("motor %d +%d -%d brake %d", motor, duty_p, duty_m, brake ? 1 : 0);
    return error;
}

EXPORT u32 ftxGetInIOValue(u32 handle, int nr, int io, short *value, int *overrun) {
    u32 error = io_error(handle);
    double elapsed;
    int step;
    (void)nr;
    if (error == FTLIB_ERR_SUCCESS && (io < 0 || io >= INPUTS)) error = FTLIB_ERR_INVALID_PARAM;
    if (error != FTLIB_ERR_SUCCESS) return error;
    if (first_read_ms < 0) first_read_ms = now_ms();
    elapsed = now_ms() - first_read_ms;
    *value = 0;
    for (step = 0; step < step_count && step_ms[step] <= elapsed; step++) *value = step_inputs[step][io];
    *overrun = 0;
    return FTLIB_ERR_SUCCESS;
}
