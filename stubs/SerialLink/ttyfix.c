/* Serial-link stand-in: an LD_PRELOAD library for running the program against a
 * pseudo-terminal instead of a real serial port. Mono's SerialPort sets and reads the
 * modem lines (DTR/RTS/CTS...) with TIOCMBIS/TIOCMBIC/TIOCMGET/TIOCMSET, which a pty
 * refuses with ENOTTY; this wrapper turns those failures into success (TIOCMGET reports
 * all lines off). Every other ioctl goes to the C library unchanged.
 * Build: gcc -shared -fPIC -O2 -o ttyfix.so ttyfix.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

typedef int (*ioctl_fn)(int, unsigned long, ...);

int ioctl(int fd, unsigned long request, ...)
{
    static ioctl_fn real_ioctl;
    va_list ap;
    void *arg;
    int rc;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (ioctl_fn)dlsym(RTLD_NEXT, "ioctl");
    rc = real_ioctl(fd, request, arg);
    if (rc == -1 && errno == ENOTTY &&
        (request == TIOCMBIS || request == TIOCMBIC || request == TIOCMGET || request == TIOCMSET)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = 0;
        errno = 0;
        rc = 0;
    }
    return rc;
}
