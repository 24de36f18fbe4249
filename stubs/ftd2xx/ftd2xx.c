/*
 * Stand-in for the FTDI D2XX USB driver library (libftd2xx.so). It is not FTDI's driver: it plays
 * the USB serial devices that the environment variable FTD2XX_DEVICES names, so that RenleTroFTDI's
 * FTDI layer and FTDIUSBPort run on a machine without FTDI hardware.
 *
 *   FTD2XX_DEVICES="serial|description|VID:PID|path[|chipid];serial|..."
 *   e.g.  FTD2XX_DEVICES="RG900A01|RG900 Reader|0403:A629|/dev/pts/3"
 *
 * path is a tty (a pseudo-terminal's slave side, a serial port) or a Unix stream socket: bytes
 * written with FT_Write go to it, bytes coming from it are queued for FT_GetQueueStatus/FT_Read.
 * The list is read again by FT_CreateDeviceInfoList and FT_OpenEx; a device's location ID is its
 * position in the list plus one. The baud rate is applied to a tty; other settings are kept and
 * reported back. chipid (hex) is for the FTChipID stand-in (ftchipid.c). Only the functions the
 * FTDI layer calls are exported, with the D2XX signatures (DWORD/ULONG = 32 bits).
 */
#define _GNU_SOURCE
#include <errno.h>
#include <fcntl.h>
#include <poll.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/ioctl.h>
#include <sys/socket.h>
#include <sys/stat.h>
#include <sys/un.h>
#include <termios.h>
#include <time.h>
#include <unistd.h>

typedef uint32_t DWORD;
typedef DWORD FT_STATUS;
typedef void *FT_HANDLE;

enum { FT_OK, FT_INVALID_HANDLE, FT_DEVICE_NOT_FOUND, FT_DEVICE_NOT_OPENED, FT_IO_ERROR,
       FT_INSUFFICIENT_RESOURCES, FT_INVALID_PARAMETER, FT_INVALID_BAUD_RATE };
#define FT_OPEN_BY_SERIAL_NUMBER 1
#define FT_OPEN_BY_DESCRIPTION 2
#define FT_OPEN_BY_LOCATION 4
#define FT_DEVICE_232R 5
#define MAXDEV 16
#define UASIZE 64

typedef struct { char serial[16], desc[64], path[256]; DWORD id; } spec_t;

typedef struct {
    int open, fd, tty, stopped;
    unsigned gen;
    spec_t spec;
    unsigned char rx[65536];
    size_t rxlen;
    DWORD baud, rdtimeout, wrtimeout, deadman, retries, insize;
    unsigned char latency, dtr, rts;
} ftdev;

static ftdev devs[MAXDEV];
static spec_t list[MAXDEV];              /* snapshot taken by FT_CreateDeviceInfoList */
static int listn;
static struct { char serial[16]; unsigned char data[UASIZE]; } eeprom[MAXDEV];
static pthread_mutex_t mu = PTHREAD_MUTEX_INITIALIZER;

static int parse_devices(spec_t *out)
{
    const char *env = getenv("FTD2XX_DEVICES");
    if (!env) return 0;
    char *copy = strdup(env), *save = NULL;
    int n = 0;
    for (char *dev = strtok_r(copy, ";", &save); dev && n < MAXDEV; dev = strtok_r(NULL, ";", &save)) {
        char *f[5];
        int k = 0;
        for (char *p = dev; p && k < 5; k++) {
            f[k] = p;
            if ((p = strchr(p, '|'))) *p++ = 0;
        }
        unsigned vid, pid;
        if (k < 4 || sscanf(f[2], "%x:%x", &vid, &pid) != 2) continue;   /* malformed entry */
        spec_t *s = &out[n++];
        snprintf(s->serial, sizeof s->serial, "%s", f[0]);
        snprintf(s->desc, sizeof s->desc, "%s", f[1]);
        snprintf(s->path, sizeof s->path, "%s", f[3]);
        s->id = (vid & 0xFFFF) << 16 | (pid & 0xFFFF);
    }
    free(copy);
    return n;
}

static FT_HANDLE handle_of(ftdev *d) { return (FT_HANDLE)(uintptr_t)(d->gen << 8 | (unsigned)(d - devs + 1)); }

static ftdev *find(FT_HANDLE h)
{
    uintptr_t v = (uintptr_t)h;
    long slot = (long)(v & 0xFF) - 1;
    if (slot < 0 || slot >= MAXDEV || !devs[slot].open || devs[slot].gen != (v >> 8)) return NULL;
    return &devs[slot];
}

static ftdev *find_serial(const char *serial)
{
    for (int i = 0; i < MAXDEV; i++)
        if (devs[i].open && !strcmp(devs[i].spec.serial, serial)) return &devs[i];
    return NULL;
}

#define BEGIN(h) ftdev *d; pthread_mutex_lock(&mu); if (!(d = find(h))) { pthread_mutex_unlock(&mu); return FT_INVALID_HANDLE; }
#define END(status) do { pthread_mutex_unlock(&mu); return (status); } while (0)

/* Moves what the device has sent into the receive queue (unless FT_StopInTask stopped it). */
static void fill(ftdev *d)
{
    while (!d->stopped && d->rxlen < sizeof d->rx) {
        ssize_t r = read(d->fd, d->rx + d->rxlen, sizeof d->rx - d->rxlen);
        if (r <= 0) break;
        d->rxlen += (size_t)r;
    }
}

static speed_t speed_of(DWORD baud)
{
    static const struct { DWORD baud; speed_t speed; } map[] = {
        {300, B300}, {600, B600}, {1200, B1200}, {2400, B2400}, {4800, B4800}, {9600, B9600},
        {19200, B19200}, {38400, B38400}, {57600, B57600}, {115200, B115200}, {230400, B230400},
        {460800, B460800}, {921600, B921600}, {1000000, B1000000}, {2000000, B2000000}, {3000000, B3000000}};
    for (size_t i = 0; i < sizeof map / sizeof map[0]; i++)
        if (map[i].baud == baud) return map[i].speed;
    return 0;
}

static void apply_baud(ftdev *d)
{
    struct termios t;
    speed_t s = speed_of(d->baud);
    if (d->tty && s && tcgetattr(d->fd, &t) == 0) {
        cfsetispeed(&t, s);
        cfsetospeed(&t, s);
        tcsetattr(d->fd, TCSANOW, &t);
    }
}

static void defaults(ftdev *d)
{
    d->baud = 9600; d->latency = 16; d->insize = 4096; d->dtr = d->rts = 0; d->stopped = 0;
    d->rdtimeout = d->wrtimeout = 0; d->rxlen = 0;
    apply_baud(d);
}

static FT_STATUS open_spec(const spec_t *s, FT_HANDLE *h)
{
    ftdev *d = NULL;
    if (find_serial(s->serial)) return FT_DEVICE_NOT_OPENED;      /* already open */
    for (int i = 0; i < MAXDEV && !d; i++) if (!devs[i].open) d = &devs[i];
    if (!d) return FT_INSUFFICIENT_RESOURCES;
    struct stat st;
    int fd = -1;
    if (stat(s->path, &st) == 0 && S_ISSOCK(st.st_mode)) {
        struct sockaddr_un a = { .sun_family = AF_UNIX };
        snprintf(a.sun_path, sizeof a.sun_path, "%s", s->path);
        fd = socket(AF_UNIX, SOCK_STREAM, 0);
        if (fd >= 0 && connect(fd, (struct sockaddr *)&a, sizeof a) != 0) { close(fd); fd = -1; }
        if (fd >= 0) fcntl(fd, F_SETFL, O_NONBLOCK);
    } else {
        fd = open(s->path, O_RDWR | O_NOCTTY | O_NONBLOCK);
    }
    if (fd < 0) return FT_DEVICE_NOT_OPENED;
    d->fd = fd;
    d->spec = *s;
    d->tty = isatty(fd);
    if (d->tty) {
        struct termios t;
        tcgetattr(fd, &t);
        cfmakeraw(&t);
        tcsetattr(fd, TCSANOW, &t);
    }
    defaults(d);
    d->open = 1;
    *h = handle_of(d);
    return FT_OK;
}

FT_STATUS FT_CreateDeviceInfoList(DWORD *num)
{
    pthread_mutex_lock(&mu);
    listn = parse_devices(list);
    *num = (DWORD)listn;
    END(FT_OK);
}

FT_STATUS FT_GetDeviceInfoDetail(DWORD index, DWORD *flags, DWORD *type, DWORD *id, DWORD *loc,
                                 void *serial, void *desc, FT_HANDLE *h)
{
    pthread_mutex_lock(&mu);
    if (index >= (DWORD)listn) END(FT_DEVICE_NOT_FOUND);
    ftdev *d = find_serial(list[index].serial);
    *flags = d ? 1 : 0;                                            /* FT_FLAGS_OPENED */
    *type = FT_DEVICE_232R;
    *id = list[index].id;
    *loc = index + 1;
    strcpy(serial, list[index].serial);
    strcpy(desc, list[index].desc);
    *h = d ? handle_of(d) : NULL;
    END(FT_OK);
}

FT_STATUS FT_OpenEx(void *arg, DWORD flags, FT_HANDLE *h)
{
    spec_t specs[MAXDEV];
    FT_STATUS st = FT_DEVICE_NOT_FOUND;
    pthread_mutex_lock(&mu);
    int n = parse_devices(specs);
    for (int i = 0; i < n && st == FT_DEVICE_NOT_FOUND; i++) {
        int hit = (flags == FT_OPEN_BY_SERIAL_NUMBER && !strcmp(specs[i].serial, arg))
               || (flags == FT_OPEN_BY_DESCRIPTION && !strcmp(specs[i].desc, arg))
               || (flags == FT_OPEN_BY_LOCATION && (uintptr_t)arg == (uintptr_t)i + 1);
        if (hit) st = open_spec(&specs[i], h);
    }
    END(st);
}

FT_STATUS FT_Close(FT_HANDLE h)
{
    BEGIN(h);
    close(d->fd);
    d->open = 0;
    d->gen++;
    END(FT_OK);
}

static long elapsed_ms(const struct timespec *t0)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (t.tv_sec - t0->tv_sec) * 1000 + (t.tv_nsec - t0->tv_nsec) / 1000000;
}

/* Waits for the bytes asked for until the read timeout (0 = no limit), as D2XX does. */
FT_STATUS FT_Read(FT_HANDLE h, void *buf, DWORD want, DWORD *got)
{
    struct timespec t0, pause = {0, 2000000};
    clock_gettime(CLOCK_MONOTONIC, &t0);
    for (;;) {
        BEGIN(h);
        fill(d);
        if (d->rxlen >= want || (d->rdtimeout && elapsed_ms(&t0) >= (long)d->rdtimeout)) {
            size_t k = d->rxlen < want ? d->rxlen : want;
            memcpy(buf, d->rx, k);
            memmove(d->rx, d->rx + k, d->rxlen - k);
            d->rxlen -= k;
            *got = (DWORD)k;
            END(FT_OK);
        }
        pthread_mutex_unlock(&mu);
        nanosleep(&pause, NULL);
    }
}

FT_STATUS FT_Write(FT_HANDLE h, const void *buf, DWORD len, DWORD *written)
{
    struct timespec t0;
    clock_gettime(CLOCK_MONOTONIC, &t0);
    BEGIN(h);
    DWORD done = 0;
    FT_STATUS st = FT_OK;
    while (done < len) {
        ssize_t r = write(d->fd, (const char *)buf + done, len - done);
        if (r > 0) { done += (DWORD)r; continue; }
        if (r < 0 && errno != EAGAIN) { st = FT_IO_ERROR; break; }
        if (d->wrtimeout && elapsed_ms(&t0) >= (long)d->wrtimeout) break;   /* timed out: partial */
        struct pollfd p = { d->fd, POLLOUT, 0 };
        poll(&p, 1, 10);
    }
    *written = done;
    END(st);
}

FT_STATUS FT_GetQueueStatus(FT_HANDLE h, DWORD *rx)
{
    BEGIN(h);
    fill(d);
    *rx = (DWORD)d->rxlen;
    END(FT_OK);
}

FT_STATUS FT_GetStatus(FT_HANDLE h, DWORD *rx, DWORD *tx, DWORD *event)
{
    int outq = 0;
    BEGIN(h);
    fill(d);
    if (ioctl(d->fd, TIOCOUTQ, &outq) != 0) outq = 0;
    *rx = (DWORD)d->rxlen;
    *tx = (DWORD)outq;
    *event = d->rxlen ? 1 : 0;                                     /* FT_EVENT_RXCHAR */
    END(FT_OK);
}

FT_STATUS FT_Purge(FT_HANDLE h, DWORD mask)
{
    BEGIN(h);
    if (mask & 1) { fill(d); d->rxlen = 0; }
    if ((mask & 2) && d->tty) tcflush(d->fd, TCOFLUSH);
    END(FT_OK);
}

FT_STATUS FT_SetBaudRate(FT_HANDLE h, DWORD baud)
{
    BEGIN(h);
    if (baud < 183 || baud > 3000000) END(FT_INVALID_BAUD_RATE);
    d->baud = baud;
    apply_baud(d);
    END(FT_OK);
}

FT_STATUS FT_SetDataCharacteristics(FT_HANDLE h, unsigned char bits, unsigned char stop, unsigned char parity)
{
    BEGIN(h);
    END((bits == 7 || bits == 8) && (stop == 0 || stop == 2) && parity <= 4 ? FT_OK : FT_INVALID_PARAMETER);
}

FT_STATUS FT_SetFlowControl(FT_HANDLE h, unsigned short flow, unsigned char xon, unsigned char xoff)
{
    BEGIN(h);
    (void)xon; (void)xoff;
    END(flow == 0 || flow == 0x100 || flow == 0x200 || flow == 0x400 ? FT_OK : FT_INVALID_PARAMETER);
}

FT_STATUS FT_SetTimeouts(FT_HANDLE h, DWORD rd, DWORD wr) { BEGIN(h); d->rdtimeout = rd; d->wrtimeout = wr; END(FT_OK); }
FT_STATUS FT_SetLatencyTimer(FT_HANDLE h, unsigned char ms) { BEGIN(h); d->latency = ms; END(FT_OK); }
FT_STATUS FT_GetLatencyTimer(FT_HANDLE h, unsigned char *ms) { BEGIN(h); *ms = d->latency; END(FT_OK); }
FT_STATUS FT_SetDeadmanTimeout(FT_HANDLE h, DWORD ms) { BEGIN(h); d->deadman = ms; END(FT_OK); }
FT_STATUS FT_SetResetPipeRetryCount(FT_HANDLE h, DWORD n) { BEGIN(h); d->retries = n; END(FT_OK); }
FT_STATUS FT_StopInTask(FT_HANDLE h) { BEGIN(h); d->stopped = 1; END(FT_OK); }
FT_STATUS FT_RestartInTask(FT_HANDLE h) { BEGIN(h); d->stopped = 0; END(FT_OK); }
FT_STATUS FT_ResetPort(FT_HANDLE h) { BEGIN(h); fill(d); d->rxlen = 0; END(FT_OK); }
FT_STATUS FT_CyclePort(FT_HANDLE h) { BEGIN(h); fill(d); d->rxlen = 0; END(FT_OK); }
FT_STATUS FT_ResetDevice(FT_HANDLE h) { BEGIN(h); fill(d); defaults(d); END(FT_OK); }
FT_STATUS FT_Rescan(void) { return FT_OK; }
FT_STATUS FT_Reload(unsigned short vid, unsigned short pid) { (void)vid; (void)pid; return FT_OK; }

FT_STATUS FT_SetUSBParameters(FT_HANDLE h, DWORD in, DWORD out)
{
    BEGIN(h);
    (void)out;
    if (in < 64 || in > 65536 || in % 64) END(FT_INVALID_PARAMETER);
    d->insize = in;
    END(FT_OK);
}

static FT_STATUS modem_line(ftdev *d, int bits, int on)
{
    if (bits == TIOCM_DTR) d->dtr = (unsigned char)on; else d->rts = (unsigned char)on;
    if (d->tty) ioctl(d->fd, on ? TIOCMBIS : TIOCMBIC, &bits);    /* a pty has no modem lines */
    return FT_OK;
}
FT_STATUS FT_SetDtr(FT_HANDLE h) { BEGIN(h); END(modem_line(d, TIOCM_DTR, 1)); }
FT_STATUS FT_ClrDtr(FT_HANDLE h) { BEGIN(h); END(modem_line(d, TIOCM_DTR, 0)); }
FT_STATUS FT_SetRts(FT_HANDLE h) { BEGIN(h); END(modem_line(d, TIOCM_RTS, 1)); }
FT_STATUS FT_ClrRts(FT_HANDLE h) { BEGIN(h); END(modem_line(d, TIOCM_RTS, 0)); }

/* Modem status (CTS 0x10, DSR 0x20, RI 0x40, DCD 0x80) in the low byte, line status above it. */
FT_STATUS FT_GetModemStatus(FT_HANDLE h, DWORD *status)
{
    int m = 0;
    BEGIN(h);
    if (!d->tty || ioctl(d->fd, TIOCMGET, &m) != 0) m = 0;
    *status = (m & TIOCM_CTS ? 0x10 : 0) | (m & TIOCM_DSR ? 0x20 : 0) | (m & TIOCM_RI ? 0x40 : 0) | (m & TIOCM_CD ? 0x80 : 0);
    END(FT_OK);
}

/* UART pins D0..D7 = TXD RXD RTS# CTS# DTR# DSR# DCD# RI#; the outputs follow RTS and DTR. */
FT_STATUS FT_GetBitMode(FT_HANDLE h, unsigned char *pins)
{
    BEGIN(h);
    *pins = (unsigned char)(0xEB | (d->rts ? 0 : 0x04) | (d->dtr ? 0 : 0x10));
    END(FT_OK);
}

FT_STATUS FT_GetComPortNumber(FT_HANDLE h, int32_t *port) { BEGIN(h); *port = -1; END(FT_OK); }   /* none */
FT_STATUS FT_GetDriverVersion(FT_HANDLE h, DWORD *version) { BEGIN(h); *version = 0x00010000; END(FT_OK); }

FT_STATUS FT_GetDeviceInfo(FT_HANDLE h, DWORD *type, DWORD *id, char *serial, char *desc, void *dummy)
{
    BEGIN(h);
    (void)dummy;
    *type = FT_DEVICE_232R;
    *id = d->spec.id;
    strcpy(serial, d->spec.serial);
    strcpy(desc, d->spec.desc);
    END(FT_OK);
}

/* EEPROM user area: kept per serial number for the life of the process. */
static unsigned char *user_area(ftdev *d)
{
    int i;
    for (i = 0; i < MAXDEV && eeprom[i].serial[0]; i++)
        if (!strcmp(eeprom[i].serial, d->spec.serial)) return eeprom[i].data;
    if (i == MAXDEV) return NULL;
    strcpy(eeprom[i].serial, d->spec.serial);
    return eeprom[i].data;
}

FT_STATUS FT_EE_UASize(FT_HANDLE h, DWORD *size) { BEGIN(h); *size = UASIZE; END(FT_OK); }

FT_STATUS FT_EE_UARead(FT_HANDLE h, unsigned char *buf, DWORD len, DWORD *got)
{
    BEGIN(h);
    unsigned char *ua = user_area(d);
    if (!ua) END(FT_INSUFFICIENT_RESOURCES);
    *got = len < UASIZE ? len : UASIZE;
    memcpy(buf, ua, *got);
    END(FT_OK);
}

FT_STATUS FT_EE_UAWrite(FT_HANDLE h, const unsigned char *buf, DWORD len)
{
    BEGIN(h);
    unsigned char *ua = user_area(d);
    if (!ua) END(FT_INSUFFICIENT_RESOURCES);
    if (len > UASIZE) END(FT_INVALID_PARAMETER);
    memcpy(ua, buf, len);
    END(FT_OK);
}
