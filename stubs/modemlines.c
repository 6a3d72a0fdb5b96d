/*
 * Stand-in for the modem lines of a serial port (a plain stand-in, not a driver).
 * Loaded with LD_PRELOAD, it lets Mono's SerialPort open a pseudo-terminal: Mono always sets
 * DTR and RTS, and a pty has no modem lines, so those ioctls fail with ENOTTY or EINVAL. Here
 * TIOCMGET, TIOCMSET, TIOCMBIS and TIOCMBIC succeed when the real call fails that way (TIOCMGET
 * then reports no lines set). Every other call goes to the real ioctl unchanged.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int result = real_ioctl(fd, request, arg);
    if (result < 0 && (errno == ENOTTY || errno == EINVAL) &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = 0;
        return 0;
    }
    return result;
}
