/*
 * Stand-in part for the RAPTOR II HS adapter, which these machines lack: loaded with LD_PRELOAD
 * beside Mono, it lets SerialPort open the pseudo-terminal that stands in for the adapter's port.
 * Mono sets DTR and RTS with TIOCMGET/TIOCMSET, which a pseudo-terminal refuses (ENOTTY); for a
 * terminal that refuses TIOCMGET, TIOCMSET, TIOCMBIS or TIOCMBIC this reports success, with no
 * modem line set. Every other call goes through unchanged.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <unistd.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list args;
    void *arg;
    int result;

    va_start(args, request);
    arg = va_arg(args, void *);
    va_end(args);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    result = real_ioctl(fd, request, arg);
    if (result == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC) &&
        isatty(fd)) {
        if (request == TIOCMGET)
            *(int *)arg = 0;
        return 0;
    }
    return result;
}
