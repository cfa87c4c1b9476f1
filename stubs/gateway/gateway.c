/* gateway.c - a stand-in for the RF-2410U USB gateway (HID, VID 0x2156, PID 0xC004) and for the
 * kernel32, hid and setupapi calls the program makes, for running and testing it without the
 * device. Under Mono on Linux those DLLs are loaded as libkernel32.so, libhid.so, libsetupapi.so.
 *
 * The gateway is plugged in while the file named by $RF2410U_DEVICE exists. Its first line is the
 * gateway UID ("12 34 56"), then one sensor per line: "UID,channel,type[,r1[,r2[,r3]]]", e.g.
 * "01 AB 0F,1,3,25.5,60.2,0". An empty file is a gateway that answers nothing. The file is read
 * afresh for every frame.
 * All state lives here, once, under one mutex: libkernel32.so is built from this file, and
 * libhid.so and libsetupapi.so are empty shims that depend on it. */
#define _POSIX_C_SOURCE 200809L
#include <errno.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

typedef int BOOL;
typedef uint16_t USHORT;
typedef uint32_t DWORD;
typedef void *HANDLE;

typedef struct { uintptr_t Internal, InternalHigh; DWORD Offset, OffsetHigh; HANDLE hEvent; } OVERLAPPED;
typedef struct { DWORD Size; USHORT VendorID, ProductID, VersionNumber; } HIDD_ATTRIBUTES;
typedef struct {
    USHORT Usage, UsagePage, InputReportByteLength, OutputReportByteLength, FeatureReportByteLength;
    USHORT Reserved[17];
    USHORT NumberLinkCollectionNodes, Counts[9]; /* the nine Number*Caps / Number*DataIndices */
} HIDP_CAPS;
typedef struct { DWORD cbSize; uint8_t InterfaceClassGuid[16]; DWORD Flags; uintptr_t Reserved; } SP_DEVICE_INTERFACE_DATA;

#define REPORT_LEN 65 /* report ID 0, then 64 bytes */
#define FRAME_LEN 21
#define MAX_HANDLES 256
#define WAIT_OBJECT_0 0u
#define WAIT_TIMEOUT 0x102u
#define WAIT_FAILED 0xFFFFFFFFu
#define INFINITE 0xFFFFFFFFu
#define MIN(a, b) ((a) < (b) ? (a) : (b))

enum { FREE, DEVICE, EVENT, DEVINFO };
static pthread_mutex_t mu = PTHREAD_MUTEX_INITIALIZER; /* guards everything below */
#define LOCK pthread_mutex_lock(&mu)
#define UNLOCK pthread_mutex_unlock(&mu)
static pthread_cond_t cv; /* broadcast whenever an event is set or a handle closed */
static struct { int kind, manual, signalled; } tab[MAX_HANDLES]; /* handle value = index, 0 unused */
static uint8_t pending[REPORT_LEN], feature[REPORT_LEN];
static int has_pending;

static const char dev_path[] = "\\\\?\\hid#vid_2156&pid_c004#rf2410u#{4d1e55b2-f16f-11cf-88cb-001111000030}";
static const uint8_t hid_guid[16] = { 0xB2, 0x55, 0x1E, 0x4D, 0x6F, 0xF1, 0xCF, 0x11,
                                      0x88, 0xCB, 0x00, 0x11, 0x11, 0x00, 0x00, 0x30 };
static const char preparsed[] = "RF-2410U preparsed data"; /* the one preparsed-data object */

__attribute__((constructor)) static void init(void)
{
    pthread_condattr_t a;
    pthread_condattr_init(&a);
    pthread_condattr_setclock(&a, CLOCK_MONOTONIC);
    pthread_cond_init(&cv, &a);
}

/* Handles are small integers: the index of their slot in tab. */
static int new_handle(int kind, int manual, int signalled)
{
    for (int i = 1; i < MAX_HANDLES; i++)
        if (tab[i].kind == FREE) {
            tab[i].kind = kind; tab[i].manual = manual; tab[i].signalled = signalled;
            return i;
        }
    return 0;
}

static int get(HANDLE h, int kind)
{
    uintptr_t i = (uintptr_t)h;
    return i > 0 && i < MAX_HANDLES && tab[i].kind == kind ? (int)i : 0;
}

static FILE *open_gateway(void) { const char *p = getenv("RF2410U_DEVICE"); return p ? fopen(p, "r") : NULL; }
static int plugged(void) { const char *p = getenv("RF2410U_DEVICE"); return p && access(p, F_OK) == 0; }
static int dev_ok(HANDLE h) { return get(h, DEVICE) && plugged(); }

/* Reads the gateway UID from the first line of the open gateway file; 0 if it has none. */
static int read_uid(FILE *fp, uint8_t g[3])
{
    char line[256];
    unsigned u[3] = { 0, 0, 0 };
    int got = fgets(line, sizeof line, fp) != NULL;
    if (got) sscanf(line, "%x %x %x", &u[0], &u[1], &u[2]);
    for (int i = 0; i < 3; i++) g[i] = (uint8_t)u[i];
    return got;
}

/* Form1.CalculateChecksum with byte 0 taken as 0: the low byte of NOT the sum. */
static uint8_t checksum(const uint8_t *f)
{
    unsigned s = 0;
    for (int i = 1; i < FRAME_LEN; i++) s += f[i];
    return (uint8_t)~s;
}

static void put_be(uint8_t *p, float f)
{
    uint32_t u;
    memcpy(&u, &f, 4);
    p[0] = u >> 24; p[1] = u >> 16; p[2] = u >> 8; p[3] = u;
}

/* The gateway: answers one request frame and keeps the reply as the pending input report.
 * Returns 0 (write fails) when unplugged; an empty gateway file takes the frame and answers
 * nothing. Called with mu held. */
static int gateway(const uint8_t *req)
{
    uint8_t r[FRAME_LEN] = { 0 }, g[3];
    char line[256];
    FILE *fp = open_gateway();
    if (!fp) return 0;
    if (!read_uid(fp, g)) { fclose(fp); return 1; }
    memcpy(r + 1, req + 1, 5); /* sn, uid0-uid2, chn */
    r[7] = 0xE0;               /* bad checksum, unknown sensor or command */
    if (checksum(req) == req[0] && req[7] == 0xB0) {
        r[7] = 0xEF; r[6] = 3;
        memcpy(r + 8, g, 3);
    } else if (checksum(req) == req[0] && req[7] == 0xC0) {
        while (fgets(line, sizeof line, fp)) {
            unsigned u[3], chn, type;
            int n = 0, k, cnt = 0;
            float v[3] = { 0, 0, 0 };
            if (sscanf(line, "%x %x %x ,%u ,%u%n", &u[0], &u[1], &u[2], &chn, &type, &n) < 5 || !n ||
                u[0] != req[2] || u[1] != req[3] || u[2] != req[4] || chn != req[5])
                continue;
            for (const char *p = line + n; cnt < 3 && sscanf(p, " ,%f%n", &v[cnt], &k) == 1; cnt++) p += k;
            if (cnt == 0) {
                r[7] = 0xA0;
            } else {
                r[7] = 0xA1; r[6] = 13; r[8] = (uint8_t)type;
                for (int i = 0; i < 3; i++) put_be(r + 9 + 4 * i, v[i]);
            }
            break;
        }
    }
    fclose(fp);
    r[0] = checksum(r);
    memset(pending, 0, sizeof pending);
    memcpy(pending + 1, r, FRAME_LEN);
    has_pending = 1;
    return 1;
}

/* One output report: byte 0 the report ID, bytes 1..21 the frame. */
static BOOL output_report(HANDLE h, const uint8_t *buf, DWORD len)
{
    BOOL ok;
    LOCK; ok = get(h, DEVICE) && buf && len >= 1 + FRAME_LEN && gateway(buf + 1); UNLOCK;
    return ok;
}

/* Moves the pending reply into buf (at most len bytes). Called with mu held. */
static DWORD take_pending(uint8_t *buf, DWORD len)
{
    memcpy(buf, pending, MIN(len, REPORT_LEN));
    has_pending = 0;
    return MIN(len, REPORT_LEN);
}

/* Writes s as NUL-terminated UTF-16LE into buf (len bytes). */
static BOOL put_string(HANDLE h, uint8_t *buf, DWORD len, const char *s)
{
    size_t n = strlen(s);
    BOOL ok;
    LOCK; ok = dev_ok(h) && buf && len >= 2 * (n + 1); UNLOCK;
    for (size_t i = 0; ok && i <= n; i++) { buf[2 * i] = (uint8_t)s[i]; buf[2 * i + 1] = 0; }
    return ok;
}

/* ---- kernel32 ---- */

HANDLE CreateFile(const char *name, DWORD access, DWORD share, void *sa, DWORD disposition, DWORD flags, HANDLE tmpl)
{
    int i;
    LOCK; i = name && !strcmp(name, dev_path) && plugged() ? new_handle(DEVICE, 0, 0) : 0; UNLOCK;
    return (HANDLE)(uintptr_t)i;
}

/* Completes at once or not at all: with no reply pending the event stays unsignalled. */
BOOL ReadFile(HANDLE h, uint8_t *buf, DWORD len, DWORD *got, OVERLAPPED *ov)
{
    BOOL ok = 0;
    int e = 0;
    LOCK;
    if (ov && (e = get(ov->hEvent, EVENT))) tab[e].signalled = 0;
    if (dev_ok(h) && buf && has_pending) {
        DWORD n = take_pending(buf, len);
        if (got) *got = n;
        if (e) { tab[e].signalled = 1; pthread_cond_broadcast(&cv); }
        ok = 1;
    }
    UNLOCK;
    return ok;
}

BOOL WriteFile(HANDLE h, const uint8_t *buf, DWORD len, DWORD *written, OVERLAPPED *ov)
{
    BOOL ok = output_report(h, buf, len);
    if (ok && written) *written = len;
    return ok;
}

DWORD WaitForSingleObject(HANDLE h, DWORD ms)
{
    struct timespec end;
    DWORD r = WAIT_FAILED;
    int i, rc = 0;
    clock_gettime(CLOCK_MONOTONIC, &end);
    end.tv_sec += ms / 1000;
    end.tv_nsec += (long)(ms % 1000) * 1000000L;
    if (end.tv_nsec >= 1000000000L) { end.tv_sec++; end.tv_nsec -= 1000000000L; }
    LOCK;
    while ((i = get(h, EVENT)) && !tab[i].signalled && rc != ETIMEDOUT)
        rc = ms == INFINITE ? pthread_cond_wait(&cv, &mu) : pthread_cond_timedwait(&cv, &mu, &end);
    if (i && tab[i].signalled) {
        r = WAIT_OBJECT_0;
        if (!tab[i].manual) tab[i].signalled = 0;
    } else if (i) {
        r = WAIT_TIMEOUT;
    }
    UNLOCK;
    return r;
}

HANDLE CreateEvent(void *sa, BOOL manual_reset, BOOL initial_state, const char *name)
{
    int i;
    LOCK; i = new_handle(EVENT, manual_reset != 0, initial_state != 0); UNLOCK;
    return (HANDLE)(uintptr_t)i;
}

BOOL CloseHandle(HANDLE h)
{
    int i;
    LOCK;
    if ((i = get(h, DEVICE)) || (i = get(h, EVENT))) tab[i].kind = FREE;
    pthread_cond_broadcast(&cv); /* a wait on a closed event returns WAIT_FAILED */
    UNLOCK;
    return i != 0;
}

/* ---- hid ---- */

void HidD_GetHidGuid(uint8_t *guid) { memcpy(guid, hid_guid, 16); }

BOOL HidD_GetAttributes(HANDLE h, HIDD_ATTRIBUTES *a)
{
    BOOL ok;
    LOCK; if ((ok = dev_ok(h) && a)) { a->VendorID = 0x2156; a->ProductID = 0xC004; a->VersionNumber = 0x0100; } UNLOCK;
    return ok;
}

BOOL HidD_GetPreparsedData(HANDLE h, void **pp)
{
    BOOL ok;
    LOCK; if ((ok = dev_ok(h) && pp)) *pp = (void *)preparsed; UNLOCK;
    return ok;
}

BOOL HidD_FreePreparsedData(void *p) { return p == (void *)preparsed; }

int HidP_GetCaps(void *p, HIDP_CAPS *c)
{
    if (p != (void *)preparsed || !c) return (int)0xC0110001u; /* HIDP_STATUS_INVALID_PREPARSED_DATA */
    memset(c, 0, sizeof *c);
    c->Usage = 0x01; c->UsagePage = 0xFF00; /* vendor defined */
    c->InputReportByteLength = c->OutputReportByteLength = c->FeatureReportByteLength = REPORT_LEN;
    c->NumberLinkCollectionNodes = 1;
    return 0x00110000; /* HIDP_STATUS_SUCCESS */
}

BOOL HidD_FlushQueue(HANDLE h)
{
    BOOL ok;
    LOCK; if ((ok = dev_ok(h))) has_pending = 0; UNLOCK;
    return ok;
}

BOOL HidD_GetFeature(HANDLE h, uint8_t *buf, DWORD len)
{
    BOOL ok;
    LOCK; if ((ok = dev_ok(h) && buf)) memcpy(buf, feature, MIN(len, REPORT_LEN)); UNLOCK;
    return ok;
}

BOOL HidD_SetFeature(HANDLE h, const uint8_t *buf, DWORD len)
{
    BOOL ok;
    LOCK;
    if ((ok = dev_ok(h) && buf)) {
        memset(feature, 0, sizeof feature);
        memcpy(feature, buf, MIN(len, REPORT_LEN));
    }
    UNLOCK;
    return ok;
}

BOOL HidD_GetInputReport(HANDLE h, uint8_t *buf, DWORD len)
{
    BOOL ok;
    LOCK; if ((ok = dev_ok(h) && buf && has_pending)) take_pending(buf, len); UNLOCK;
    return ok;
}

BOOL HidD_SetOutputReport(HANDLE h, const uint8_t *buf, DWORD len) { return output_report(h, buf, len); }
BOOL HidD_GetManufacturerString(HANDLE h, uint8_t *buf, DWORD len) { return put_string(h, buf, len, "RF stand-in"); }
BOOL HidD_GetProductString(HANDLE h, uint8_t *buf, DWORD len) { return put_string(h, buf, len, "RF-2410U stand-in"); }

/* The serial number is the gateway UID as six hex digits, e.g. "123456". */
BOOL HidD_GetSerialNumberString(HANDLE h, uint8_t *buf, DWORD len)
{
    uint8_t g[3];
    char s[7];
    FILE *fp = open_gateway();
    if (!fp) return 0;
    read_uid(fp, g);
    fclose(fp);
    snprintf(s, sizeof s, "%02X%02X%02X", g[0], g[1], g[2]);
    return put_string(h, buf, len, s);
}

/* ---- setupapi ---- */

HANDLE SetupDiGetClassDevs(const void *guid, const char *enumerator, HANDLE parent, DWORD flags)
{
    int i;
    LOCK; i = new_handle(DEVINFO, 0, 0); UNLOCK;
    return i ? (HANDLE)(uintptr_t)i : (HANDLE)(intptr_t)-1; /* INVALID_HANDLE_VALUE */
}

/* One interface, index 0, while plugged in. */
BOOL SetupDiEnumDeviceInterfaces(HANDLE set, void *devinfo, const void *guid, DWORD index, SP_DEVICE_INTERFACE_DATA *d)
{
    BOOL ok;
    LOCK;
    if ((ok = get(set, DEVINFO) && index == 0 && d && plugged())) {
        memcpy(d->InterfaceClassGuid, hid_guid, 16);
        d->Flags = 1; /* SPINT_ACTIVE */
        d->Reserved = 0;
    }
    UNLOCK;
    return ok;
}

/* The detail buffer is DWORD cbSize, then the path as 8-bit text at offset 4 (what Mono's
 * PtrToStringAuto reads on Linux). Without a big enough buffer only RequiredSize is set. */
BOOL SetupDiGetDeviceInterfaceDetail(HANDLE set, SP_DEVICE_INTERFACE_DATA *d, uint8_t *detail, DWORD size, DWORD *required, void *devinfo)
{
    BOOL ok;
    DWORD need = 4 + sizeof dev_path;
    LOCK;
    if (required) *required = need;
    if ((ok = get(set, DEVINFO) && detail && size >= need)) memcpy(detail + 4, dev_path, sizeof dev_path);
    UNLOCK;
    return ok;
}

BOOL SetupDiDestroyDeviceInfoList(HANDLE set)
{
    int i;
    LOCK; if ((i = get(set, DEVINFO))) tab[i].kind = FREE; UNLOCK;
    return i != 0;
}
