/*
 * Stand-in for a serial line's modem signals (DTR, RTS, CTS...), loaded with LD_PRELOAD.
 *
 * Mono's SerialPort.Open always sets DTR and RTS, and a Linux pseudo-terminal refuses the
 * modem-control ioctls with ENOTTY, so the port cannot be opened on the pty link that stands in
 * for the logger's cable. When one of those four requests fails with ENOTTY this library reports
 * success instead (TIOCMGET reads no signals); every other call is passed on unchanged.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list args;
    void *argument;
    int result;

    va_start(args, request);
    argument = va_arg(args, void *);
    va_end(args);

    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    result = real_ioctl(fd, request, argument);

    if (result == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET)
            *(int *)argument = 0;
        return 0;
    }
    return result;
}
