/*
 * Test-harness shim, preloaded (LD_PRELOAD) by tests/run.sh for the serial-port tests; not part of
 * any product. Mono's SerialPort sets DTR and RTS when it opens a port, and a pseudo-tty has no
 * modem lines (TIOCMGET/TIOCMSET fail with ENOTTY), so Mono cannot open the socat pty pair that
 * stands in for a serial cable. On a pty only, those two calls succeed here with no line set.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <unistd.h>

#define TIOCMGET_REQUEST 0x5415
#define TIOCMSET_REQUEST 0x5418

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, void *);
    va_list ap;
    void *arg;
    int result;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    result = real_ioctl(fd, request, arg);
    if (result == -1 && errno == ENOTTY && isatty(fd) && (request == TIOCMGET_REQUEST || request == TIOCMSET_REQUEST)) {
        if (request == TIOCMGET_REQUEST)
            *(int *)arg = 0;
        result = 0;
    }
    return result;
}
