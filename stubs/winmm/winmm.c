/*
 * Stand-in for the Windows sound device behind winmm.dll (the waveOut API), so that NAudio 1.10's
 * WaveOut runs under Mono on a machine without Windows sound: a plain device that accepts the
 * buffers NAudio writes, "plays" each for the time its byte count lasts at the opened format
 * (counting the bytes, which waveOutGetPosition reports), then marks it done and tells the owner
 * the way waveOutOpen asked: a callback function (NAudio's choice off the UI thread) or a window
 * message MM_WOM_DONE (NAudio's choice on a WinForms thread; posted to Mono's WinForms queue as
 * its X11 client message, whose values travel as 32 bits, so device handles and the header copies
 * a message points to live below 2 GB). No sound is made. Only the functions NAudio's WaveOut calls.
 * Built to libwinmm.so by winmm.targets; NAudio.dll.config maps winmm.dll to it for Mono.
 */
#include <stdint.h>
#include <string.h>
#include <pthread.h>
#include <time.h>
#include <dlfcn.h>
#include <sys/mman.h>
#ifndef MAP_32BIT
#define MAP_32BIT 0
#endif

typedef uint32_t MMRESULT;
#define MMSYSERR_NOERROR      0
#define MMSYSERR_BADDEVICEID  2
#define MMSYSERR_INVALHANDLE  5
#define MMSYSERR_NOMEM        7
#define MMSYSERR_NOTSUPPORTED 8
#define MMSYSERR_INVALPARAM   11
#define WAVERR_BADFORMAT      32
#define WAVERR_STILLPLAYING   33
#define WAVERR_UNPREPARED     34

#define WAVE_FORMAT_QUERY     0x1
#define CALLBACK_TYPEMASK     0x70000
#define CALLBACK_NULL         0x00000
#define CALLBACK_WINDOW       0x10000
#define CALLBACK_FUNCTION     0x30000

#define MM_WOM_OPEN  0x3BB
#define MM_WOM_CLOSE 0x3BC
#define MM_WOM_DONE  0x3BD

#define WHDR_DONE     0x01
#define WHDR_PREPARED 0x02
#define WHDR_INQUEUE  0x10

#define TIME_MS      0x1
#define TIME_SAMPLES 0x2
#define TIME_BYTES   0x4

#pragma pack(push, 2)
typedef struct {
    uint16_t wFormatTag, nChannels;
    uint32_t nSamplesPerSec, nAvgBytesPerSec;
    uint16_t nBlockAlign, wBitsPerSample, cbSize;
} WAVEFORMATEX;
#pragma pack(pop)

typedef struct wavehdr_tag {
    char *lpData;
    uint32_t dwBufferLength, dwBytesRecorded;
    uintptr_t dwUser;
    uint32_t dwFlags, dwLoops;
    struct wavehdr_tag *lpNext;
    uintptr_t reserved;
} WAVEHDR;

typedef struct { uint32_t wType; uint32_t u; uint32_t pad; } MMTIME;

typedef void (*WaveOutProc)(void *hwo, uint32_t msg, uintptr_t instance, uintptr_t p1, uintptr_t p2);

typedef struct device {
    struct device *next;                /* list of open devices */
    WAVEFORMATEX fmt;
    uint32_t callbackType;
    uintptr_t callback, instance;
    uint32_t volume;
    int paused, closing, notifying, running;
    WAVEHDR *head, *tail;               /* buffers written and not yet done */
    uint64_t bytesDone;                 /* bytes of the buffers played so far */
    struct timespec started;            /* when the head buffer began to play */
    uint64_t headElapsedNs;             /* time the head buffer played before a pause */
    pthread_mutex_t lock;
    pthread_cond_t wake;
} device;

static pthread_mutex_t devicesLock = PTHREAD_MUTEX_INITIALIZER;
static device *devices;
static uint32_t defaultVolume = 0xFFFFFFFFu;

static device *lookup(void *h)
{
    device *d;
    pthread_mutex_lock(&devicesLock);
    for (d = devices; d && d != h; d = d->next) ;
    pthread_mutex_unlock(&devicesLock);
    return d;
}

/* ---- window callbacks: Mono's WinForms (X11) reads a client message of type
   "_SWF_PostMessageAtom" with (hwnd, msg, wParam, lParam) as a posted message ---- */
typedef struct {
    int type; unsigned long serial; int send_event; void *display;
    unsigned long window, message_type; int format;
    long l[5];
} XClientMessage;
typedef union { int type; XClientMessage xclient; long pad[24]; } XEventAny;

/* Memory below 2 GB, so that its address survives the trip through a client message. */
static void *lowAlloc(size_t n)
{
    void *p = mmap(NULL, n, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS | MAP_32BIT, -1, 0);
    return p == MAP_FAILED ? NULL : p;
}

static int isLow(uintptr_t v) { return v < 0x80000000u; }

static pthread_mutex_t xLock = PTHREAD_MUTEX_INITIALIZER;
#define HEADER_COPIES 1024
static WAVEHDR *headerCopies;           /* a ring; a message's copy is read as soon as it is handled */
static unsigned nextCopy;
static void *xDisplay;
static unsigned long xPostAtom;
static int (*pXSendEvent)(void *, unsigned long, int, long, XEventAny *);
static int (*pXFlush)(void *);

static int xInit(void)
{
    static int tried;
    if (tried) return xDisplay != NULL;
    tried = 1;
    void *lib = dlopen("libX11.so.6", RTLD_NOW | RTLD_GLOBAL);
    if (!lib) return 0;
    void *(*open)(const char *) = (void *(*)(const char *))dlsym(lib, "XOpenDisplay");
    unsigned long (*atom)(void *, const char *, int) = (unsigned long (*)(void *, const char *, int))dlsym(lib, "XInternAtom");
    pXSendEvent = (int (*)(void *, unsigned long, int, long, XEventAny *))dlsym(lib, "XSendEvent");
    pXFlush = (int (*)(void *))dlsym(lib, "XFlush");
    if (!open || !atom || !pXSendEvent || !pXFlush) return 0;
    xDisplay = open(NULL);
    if (xDisplay) xPostAtom = atom(xDisplay, "_SWF_PostMessageAtom", 0);
    return xDisplay != NULL;
}

static void postToWindow(uintptr_t hwnd, uint32_t msg, uintptr_t wParam, uintptr_t lParam)
{
    XEventAny ev;
    pthread_mutex_lock(&xLock);
    if (lParam && !isLow(lParam)) {
        if (!headerCopies) headerCopies = lowAlloc(HEADER_COPIES * sizeof(WAVEHDR));
        if (headerCopies && isLow((uintptr_t)headerCopies)) {
            WAVEHDR *c = &headerCopies[nextCopy++ % HEADER_COPIES];
            *c = *(WAVEHDR *)lParam;
            lParam = (uintptr_t)c;
        } else lParam = 0;
    }
    if (!isLow(wParam)) wParam = 0;
    if ((lParam || msg != MM_WOM_DONE) && xInit()) {
        memset(&ev, 0, sizeof ev);
        ev.xclient.type = 33; /* ClientMessage */
        ev.xclient.window = hwnd;
        ev.xclient.message_type = xPostAtom;
        ev.xclient.format = 32;
        ev.xclient.l[0] = (long)hwnd;
        ev.xclient.l[1] = (long)msg;
        ev.xclient.l[2] = (long)wParam;
        ev.xclient.l[3] = (long)lParam;
        pXSendEvent(xDisplay, hwnd, 0, 0, &ev);
        pXFlush(xDisplay);
    }
    pthread_mutex_unlock(&xLock);
}

/* Tells the owner; called without d->lock held, since NAudio writes the next buffer from it. */
static void notify(device *d, uint32_t msg, WAVEHDR *h)
{
    if (d->callbackType == CALLBACK_FUNCTION && d->callback)
        ((WaveOutProc)d->callback)(d, msg, d->instance, (uintptr_t)h, 0);
    else if (d->callbackType == CALLBACK_WINDOW && d->callback)
        postToWindow(d->callback, msg, (uintptr_t)d, (uintptr_t)h);
}

static uint64_t nowNs(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (uint64_t)t.tv_sec * 1000000000u + (uint64_t)t.tv_nsec;
}

static uint64_t durationNs(device *d, WAVEHDR *h)
{
    return d->fmt.nAvgBytesPerSec ? (uint64_t)h->dwBufferLength * 1000000000u / d->fmt.nAvgBytesPerSec : 0;
}

static uint64_t headElapsed(device *d)
{
    if (d->paused) return d->headElapsedNs;
    uint64_t s = (uint64_t)d->started.tv_sec * 1000000000u + (uint64_t)d->started.tv_nsec;
    return d->headElapsedNs + (nowNs() - s);
}

static void startHead(device *d, uint64_t elapsed)
{
    clock_gettime(CLOCK_MONOTONIC, &d->started);
    d->headElapsedNs = elapsed;
}

static WAVEHDR *popHead(device *d)
{
    WAVEHDR *h = d->head;
    d->head = h->lpNext;
    if (!d->head) d->tail = NULL;
    h->lpNext = NULL;
    h->dwFlags = (h->dwFlags & ~WHDR_INQUEUE) | WHDR_DONE;
    return h;
}

static void freeDevice(device *d)
{
    pthread_cond_destroy(&d->wake);
    pthread_mutex_destroy(&d->lock);
    munmap(d, sizeof *d);
}

/* The device's playing thread, running while buffers are queued (a thread left waiting would keep
   Mono from exiting once it has called back): each buffer lasts its duration, then is done. */
static void *player(void *arg)
{
    device *d = arg;
    pthread_mutex_lock(&d->lock);
    while (!d->closing && d->head) {
        WAVEHDR *h = d->head;
        uint64_t elapsed = headElapsed(d), total = durationNs(d, h);
        if (d->paused) { pthread_cond_wait(&d->wake, &d->lock); continue; }
        if (elapsed < total) {
            struct timespec until;
            clock_gettime(CLOCK_MONOTONIC, &until);
            uint64_t ns = (uint64_t)until.tv_nsec + (total - elapsed);
            until.tv_sec += ns / 1000000000u;
            until.tv_nsec = ns % 1000000000u;
            pthread_cond_timedwait(&d->wake, &d->lock, &until);
            continue;   /* look again: paused, reset or closed meanwhile */
        }
        popHead(d);
        d->bytesDone += h->dwBufferLength;
        startHead(d, 0);
        d->notifying = 1;
        pthread_mutex_unlock(&d->lock);
        notify(d, MM_WOM_DONE, h);
        pthread_mutex_lock(&d->lock);
        d->notifying = 0;
        pthread_cond_broadcast(&d->wake);
    }
    d->running = 0;
    int closed = d->closing;
    pthread_mutex_unlock(&d->lock);
    if (closed) freeDevice(d);
    return NULL;
}

MMRESULT waveOutOpen(void **phwo, uintptr_t uDeviceID, const WAVEFORMATEX *pwfx, uintptr_t dwCallback,
                     uintptr_t dwInstance, uint32_t fdwOpen)
{
    if (!pwfx) return MMSYSERR_INVALPARAM;
    if (uDeviceID != 0 && uDeviceID != (uintptr_t)-1 && (uint32_t)uDeviceID != 0xFFFFFFFFu) return MMSYSERR_BADDEVICEID;
    if (pwfx->nChannels == 0 || pwfx->nSamplesPerSec == 0 || pwfx->nBlockAlign == 0) return WAVERR_BADFORMAT;
    uint32_t type = fdwOpen & CALLBACK_TYPEMASK;
    if (type != CALLBACK_NULL && type != CALLBACK_FUNCTION && type != CALLBACK_WINDOW) return MMSYSERR_NOTSUPPORTED;
    if (fdwOpen & WAVE_FORMAT_QUERY) return MMSYSERR_NOERROR;
    if (!phwo) return MMSYSERR_INVALPARAM;

    device *d = lowAlloc(sizeof *d);   /* zeroed */
    if (!d) return MMSYSERR_NOMEM;
    d->fmt = *pwfx;
    d->callbackType = type;
    d->callback = dwCallback;
    d->instance = dwInstance;
    d->volume = defaultVolume;
    pthread_mutex_init(&d->lock, NULL);
    pthread_condattr_t ca;
    pthread_condattr_init(&ca);
    pthread_condattr_setclock(&ca, CLOCK_MONOTONIC);
    pthread_cond_init(&d->wake, &ca);
    pthread_condattr_destroy(&ca);
    pthread_mutex_lock(&devicesLock);
    d->next = devices;
    devices = d;
    pthread_mutex_unlock(&devicesLock);
    *phwo = d;
    notify(d, MM_WOM_OPEN, NULL);
    return MMSYSERR_NOERROR;
}

MMRESULT waveOutClose(void *hwo)
{
    device *d = lookup(hwo), **p;
    if (!d) return MMSYSERR_INVALHANDLE;
    pthread_mutex_lock(&d->lock);
    if (d->head) { pthread_mutex_unlock(&d->lock); return WAVERR_STILLPLAYING; }
    /* a window goes away after this returns: let a message being posted to it go first */
    while (d->notifying && d->callbackType == CALLBACK_WINDOW) pthread_cond_wait(&d->wake, &d->lock);
    pthread_mutex_lock(&devicesLock);
    for (p = &devices; *p != d; p = &(*p)->next) ;
    *p = d->next;
    pthread_mutex_unlock(&devicesLock);
    pthread_mutex_unlock(&d->lock);
    notify(d, MM_WOM_CLOSE, NULL);
    pthread_mutex_lock(&d->lock);
    int running = d->running;
    d->closing = 1;   /* a playing thread still running ends and frees the device */
    pthread_cond_signal(&d->wake);
    pthread_mutex_unlock(&d->lock);
    if (!running) freeDevice(d);
    return MMSYSERR_NOERROR;
}

MMRESULT waveOutPrepareHeader(void *hwo, WAVEHDR *h, uint32_t cbwh)
{
    if (!lookup(hwo)) return MMSYSERR_INVALHANDLE;
    if (!h || cbwh < sizeof(WAVEHDR) || !h->lpData) return MMSYSERR_INVALPARAM;
    h->dwFlags |= WHDR_PREPARED;
    return MMSYSERR_NOERROR;
}

MMRESULT waveOutUnprepareHeader(void *hwo, WAVEHDR *h, uint32_t cbwh)
{
    device *d = lookup(hwo);
    if (!d) return MMSYSERR_INVALHANDLE;
    if (!h || cbwh < sizeof(WAVEHDR)) return MMSYSERR_INVALPARAM;
    pthread_mutex_lock(&d->lock);
    MMRESULT r = (h->dwFlags & WHDR_INQUEUE) ? WAVERR_STILLPLAYING : MMSYSERR_NOERROR;
    if (r == MMSYSERR_NOERROR) h->dwFlags &= ~WHDR_PREPARED;
    pthread_mutex_unlock(&d->lock);
    return r;
}

MMRESULT waveOutWrite(void *hwo, WAVEHDR *h, uint32_t cbwh)
{
    device *d = lookup(hwo);
    if (!d) return MMSYSERR_INVALHANDLE;
    if (!h || cbwh < sizeof(WAVEHDR)) return MMSYSERR_INVALPARAM;
    if (!(h->dwFlags & WHDR_PREPARED)) return WAVERR_UNPREPARED;
    pthread_mutex_lock(&d->lock);
    if (h->dwFlags & WHDR_INQUEUE) { pthread_mutex_unlock(&d->lock); return WAVERR_STILLPLAYING; }
    h->dwFlags = (h->dwFlags & ~WHDR_DONE) | WHDR_INQUEUE;
    h->lpNext = NULL;
    if (d->tail) d->tail->lpNext = h; else { d->head = h; startHead(d, 0); }
    d->tail = h;
    MMRESULT r = MMSYSERR_NOERROR;
    if (!d->running) {
        pthread_t t;
        if (pthread_create(&t, NULL, player, d) == 0) { pthread_detach(t); d->running = 1; }
        else { d->head = d->tail = NULL; h->dwFlags &= ~WHDR_INQUEUE; r = MMSYSERR_NOMEM; }
    }
    pthread_cond_signal(&d->wake);
    pthread_mutex_unlock(&d->lock);
    return r;
}

MMRESULT waveOutPause(void *hwo)
{
    device *d = lookup(hwo);
    if (!d) return MMSYSERR_INVALHANDLE;
    pthread_mutex_lock(&d->lock);
    if (!d->paused) { d->headElapsedNs = headElapsed(d); d->paused = 1; }
    pthread_cond_signal(&d->wake);
    pthread_mutex_unlock(&d->lock);
    return MMSYSERR_NOERROR;
}

MMRESULT waveOutRestart(void *hwo)
{
    device *d = lookup(hwo);
    if (!d) return MMSYSERR_INVALHANDLE;
    pthread_mutex_lock(&d->lock);
    if (d->paused) { d->paused = 0; startHead(d, d->headElapsedNs); }
    pthread_cond_signal(&d->wake);
    pthread_mutex_unlock(&d->lock);
    return MMSYSERR_NOERROR;
}

/* Stops: every buffer still queued is marked done and returned, the position goes back to 0. */
MMRESULT waveOutReset(void *hwo)
{
    device *d = lookup(hwo);
    if (!d) return MMSYSERR_INVALHANDLE;
    pthread_mutex_lock(&d->lock);
    WAVEHDR *done = NULL, **last = &done;
    while (d->head) { *last = popHead(d); last = &(*last)->lpNext; }
    d->paused = 0;
    d->bytesDone = 0;
    startHead(d, 0);
    pthread_cond_signal(&d->wake);
    pthread_mutex_unlock(&d->lock);
    while (done) {
        WAVEHDR *h = done;
        done = h->lpNext;
        h->lpNext = NULL;
        notify(d, MM_WOM_DONE, h);
    }
    return MMSYSERR_NOERROR;
}

MMRESULT waveOutGetPosition(void *hwo, MMTIME *pmmt, uint32_t cbmmt)
{
    device *d = lookup(hwo);
    if (!d) return MMSYSERR_INVALHANDLE;
    if (!pmmt || cbmmt < sizeof(MMTIME)) return MMSYSERR_INVALPARAM;
    pthread_mutex_lock(&d->lock);
    uint64_t bytes = d->bytesDone;
    if (d->head) {
        uint64_t total = durationNs(d, d->head), el = headElapsed(d);
        uint64_t part = total ? d->head->dwBufferLength * (el < total ? el : total) / total : 0;
        bytes += part - part % d->fmt.nBlockAlign;
    }
    pthread_mutex_unlock(&d->lock);
    if (pmmt->wType == TIME_MS && d->fmt.nAvgBytesPerSec) pmmt->u = (uint32_t)(bytes * 1000 / d->fmt.nAvgBytesPerSec);
    else if (pmmt->wType == TIME_SAMPLES) pmmt->u = (uint32_t)(bytes / d->fmt.nBlockAlign);
    else { pmmt->wType = TIME_BYTES; pmmt->u = (uint32_t)bytes; }
    return MMSYSERR_NOERROR;
}

/* A handle of an open device, or a device id (0 or WAVE_MAPPER) for the default volume. */
MMRESULT waveOutSetVolume(void *hwo, uint32_t dwVolume)
{
    device *d = lookup(hwo);
    if (d) { d->volume = dwVolume; return MMSYSERR_NOERROR; }
    if ((uintptr_t)hwo == 0 || (uint32_t)(uintptr_t)hwo == 0xFFFFFFFFu) { defaultVolume = dwVolume; return MMSYSERR_NOERROR; }
    return MMSYSERR_INVALHANDLE;
}

MMRESULT waveOutGetVolume(void *hwo, uint32_t *pdwVolume)
{
    if (!pdwVolume) return MMSYSERR_INVALPARAM;
    device *d = lookup(hwo);
    if (d) { *pdwVolume = d->volume; return MMSYSERR_NOERROR; }
    if ((uintptr_t)hwo == 0 || (uint32_t)(uintptr_t)hwo == 0xFFFFFFFFu) { *pdwVolume = defaultVolume; return MMSYSERR_NOERROR; }
    return MMSYSERR_INVALHANDLE;
}
