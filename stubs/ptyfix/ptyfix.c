/*
 * Stand-in for the modem lines of the USB serial converter, loaded with LD_PRELOAD into the
 * program that opens a pseudo-terminal as its serial port. A pseudo-terminal has no modem lines,
 * so the ioctls that read and set them fail with ENOTTY and Mono's SerialPort.Open fails. On a
 * terminal that answers ENOTTY, TIOCMGET answers all lines off and TIOCMSET, TIOCMBIS and
 * TIOCMBIC succeed; every other call goes to the C library as it is.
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
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int rc = real_ioctl(fd, request, arg);
    int modem = request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC;
    if (rc == -1 && errno == ENOTTY && modem && isatty(fd)) {
        if (request == TIOCMGET)
            *(int *)arg = 0;
        errno = 0;
        return 0;
    }
    return rc;
}
