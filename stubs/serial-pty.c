/* Stand-in for a real serial port's modem-control lines (LD_PRELOAD library).
 * The sensor stand-in talks to the program over a pseudo-terminal, and a pseudo-terminal has no
 * DTR/RTS lines: Mono's SerialPort.Open then fails with ENOTTY on TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC.
 * This wraps ioctl and answers those four requests with success when the real call fails with ENOTTY;
 * everything else goes to the real ioctl unchanged. */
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
    if (result == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET)
            *(int *)arg = 0;
        errno = 0;
        return 0;
    }
    return result;
}
