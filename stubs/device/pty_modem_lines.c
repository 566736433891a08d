/* STAND-IN helper for the device stand-in (device.sh): an LD_PRELOAD library for the program's mono.
 * Mono's SerialPort sets DTR/RTS with the modem-line ioctls, which a pseudo-terminal refuses with
 * ENOTTY, so SerialPort.Open fails on the pty that device.sh links under /dev. Where the real call
 * fails that way, this answers success (and no modem lines for TIOCMGET); every other call is the
 * real one. Build: gcc -shared -fPIC -o pty_modem_lines.so pty_modem_lines.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    int result;

    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    result = real_ioctl(fd, request, arg);
    if (result == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = 0;
        return 0;
    }
    return result;
}
