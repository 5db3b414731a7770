/* Stand-in part of the serial line: an LD_PRELOAD shim for Mono's SerialPort on a pseudo-terminal.
   A pty refuses the modem-control ioctls (TIOCMGET/SET/BIS/BIC: ENOTTY) that SerialPort.Open()
   always issues; this makes them succeed there, with no modem lines set.
   Built by instrument.targets beside it (gcc -shared -fPIC -o ptyshim.so ptyshim.c -ldl). */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

static int (*real_ioctl)(int, unsigned long, ...);

int ioctl(int fd, unsigned long req, ...)
{
    va_list ap;
    va_start(ap, req);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int r = real_ioctl(fd, req, arg);
    if (r == -1 && errno == ENOTTY &&
        (req == TIOCMGET || req == TIOCMSET || req == TIOCMBIS || req == TIOCMBIC)) {
        if (req == TIOCMGET && arg)
            *(int *)arg = 0;
        errno = 0;
        return 0;
    }
    return r;
}
