/* Test helper of SolnoVik.Tests: loaded with LD_PRELOAD into the test host (see pty.runsettings). */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
/* Pseudo-terminals have no modem lines: Linux answers TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC on them
   with ENOTTY, and Mono's SerialPort.Open then fails while setting DTR/RTS. For those requests
   only, when the device says ENOTTY, act as a line with no modem signals (read 0, set nothing). */
int ioctl(int fd, unsigned long req, ...) {
    static int (*real)(int, unsigned long, void *);
    va_list ap; void *arg;
    va_start(ap, req); arg = va_arg(ap, void *); va_end(ap);
    if (!real) real = (int (*)(int, unsigned long, void *)) dlsym(RTLD_NEXT, "ioctl");
    int r = real(fd, req, arg);
    if (r == -1 && errno == ENOTTY && (req == TIOCMGET || req == TIOCMSET || req == TIOCMBIS || req == TIOCMBIC)) {
        if (req == TIOCMGET && arg) *(int *) arg = 0;
        errno = 0;
        return 0;
    }
    return r;
}
