/* Stand-in for the modem lines of a serial cable. Mono's SerialPort sets DTR and RTS when it opens,
   and a socat pty (COM6, COM16 in the run folder) answers those ioctls with ENOTTY. Preloaded with
   LD_PRELOAD, this makes TIOCMGET, TIOCMSET, TIOCMBIS and TIOCMBIC succeed where the real call failed
   with ENOTTY, TIOCMGET reporting no lines. Build: gcc -shared -fPIC -o ptymodem.so ptymodem.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    int r;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real)
        real = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    r = real(fd, request, arg);
    if (r == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET)
            *(int *)arg = 0;
        return 0;
    }
    return r;
}
