/* Part of the serial stand-in (see README.md), and the only file here not in Visual Basic: it is
 * an LD_PRELOAD library, and Visual Basic can't make one. Mono's SerialPort reads and sets the
 * modem lines (DTR) of every port it opens, and a pseudo-terminal refuses those calls with ENOTTY.
 * When the real ioctl fails so, this answers TIOCMGET with no lines set and TIOCMSET with success,
 * so that SerialPort opens the pty that socat joins to an instrument stand-in. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    va_list args;
    va_start(args, request);
    void *arg = va_arg(args, void *);
    va_end(args);
    static int (*real)(int, unsigned long, void *);
    if (!real)
        real = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    int result = real(fd, request, arg);
    if (result == -1 && errno == ENOTTY && (request == TIOCMGET || request == TIOCMSET)) {
        if (request == TIOCMGET)
            *(int *)arg = 0;
        return 0;
    }
    return result;
}
