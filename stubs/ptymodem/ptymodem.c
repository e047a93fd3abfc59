/*
 * Preload library for the instrument stand-in's pseudo-terminals: not a serial driver. A pty has
 * no modem lines, so its ioctls for them fail with ENOTTY or EINVAL and Mono's SerialPort, which
 * sets DTR and RTS, cannot open it. Where the real ioctl fails so, TIOCMGET, TIOCMSET, TIOCMBIS
 * and TIOCMBIC are answered from a value kept for each descriptor.
 * Build: gcc -shared -fPIC -o libptymodem.so ptymodem.c -ldl; run the caller with LD_PRELOAD.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

static int lines[1024];

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list args;
    va_start(args, request);
    void *arg = va_arg(args, void *);
    va_end(args);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int rc = real_ioctl(fd, request, arg);
    if (rc == 0 || (errno != ENOTTY && errno != EINVAL) || fd < 0 || fd >= 1024)
        return rc;
    int *bits = arg;
    switch (request) {
    case TIOCMGET: *bits = lines[fd]; return 0;
    case TIOCMSET: lines[fd] = *bits; return 0;
    case TIOCMBIS: lines[fd] |= *bits; return 0;
    case TIOCMBIC: lines[fd] &= ~*bits; return 0;
    }
    return rc;
}
